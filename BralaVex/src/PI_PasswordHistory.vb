' Maps one row of dbo.PI_PasswordHistory to an object that System.Data.Linq can query, track and
' save. The row holds an employee id, a user name, a password string, a creation date and an
' external-user flag. Each property setter compares the new value with the stored one, and only on
' a difference does it run the Changing hook, raise PropertyChanging, write the field, raise
' PropertyChanged and run the Changed hook. The employee id is a plain column with no association,
' so it can be set at any time and nothing here checks that the employee exists.
Imports System
Imports System.Data
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_PasswordHistory")> _
Partial Public Class PI_PasswordHistory
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One empty-named args object is shared by every PropertyChanging event, so listeners are not
    ''' told which property changes.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Database-assigned identity key, so it is 0 on a new object until an insert copies the new
    ''' value back.
    ''' </summary>
    Private _ID As Long

    ''' <summary>
    ''' A nullable Int, so Nothing means no employee and is distinct from 0. No reference object or
    ''' guard is tied to it.
    ''' </summary>
    Private _EmployeeId_DormeVelEmployeeBasics As System.Nullable(Of Integer)

    Private _UserName As String

    Private _Password As String

    Private _CreationDate As System.Nullable(Of Date)

    Private _IsExternalUser As System.Nullable(Of Boolean)

    #Region "Extensibility Method Definitions"
    Partial Private Sub OnLoaded()
    End Sub
    Partial Private Sub OnValidate(ByVal action As System.Data.Linq.ChangeAction)
    End Sub
    Partial Private Sub OnCreated()
    End Sub
    Partial Private Sub OnIDChanging(ByVal value As Long)
    End Sub
    Partial Private Sub OnIDChanged()
    End Sub
    Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanged()
    End Sub
    Partial Private Sub OnUserNameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnUserNameChanged()
    End Sub
    Partial Private Sub OnPasswordChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnPasswordChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(ByVal value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
    Partial Private Sub OnIsExternalUserChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsExternalUserChanged()
    End Sub
    #End Region

    ''' <summary>
    ''' Sets up no association state, only running the OnCreated hook.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        OnCreated()
    End Sub

    ''' <summary>
    ''' The identity and AutoSync settings leave ID out of inserts and read the database value back
    ''' afterwards.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(value As Long)
            ' Assigning the current value raises nothing, so the DataContext records no change.
            If ((Me._ID = value) _
                        = false) Then
                Me.OnIDChanging(value)
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
                Me.OnIDChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int")> _
Public Property EmployeeId_DormeVelEmployeeBasics() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId_DormeVelEmployeeBasics
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals treats Nothing and Nothing as equal, so clearing an already empty id
            ' does nothing.
            If (Me._EmployeeId_DormeVelEmployeeBasics.Equals(value) = false) Then
                Me.OnEmployeeId_DormeVelEmployeeBasicsChanging(value)
                Me.SendPropertyChanging
                Me._EmployeeId_DormeVelEmployeeBasics = value
                Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
                Me.OnEmployeeId_DormeVelEmployeeBasicsChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserName", DbType:="VarChar(50)")> _
Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set(value As String)
            ' Mapped to VarChar(50). The ordinal String.Equals makes a change of letter case alone
            ' count as a change.
            If ((String.Equals(Me._UserName, value) _
                        = false)) Then
                Me.OnUserNameChanging(value)
                Me.SendPropertyChanging
                Me._UserName = value
                Me.SendPropertyChanged("UserName")
                Me.OnUserNameChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Password", DbType:="VarChar(200)")> _
Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set(value As String)
            ' Mapped to VarChar(200) and compared ordinally, so the value is stored exactly as
            ' given.
            If ((String.Equals(Me._Password, value) _
                        = false)) Then
                Me.OnPasswordChanging(value)
                Me.SendPropertyChanging
                Me._Password = value
                Me.SendPropertyChanged("Password")
                Me.OnPasswordChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")> _
Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(value As System.Nullable(Of Date))
            ' The comparison includes the time part, so two values a second apart count as a
            ' change.
            If (Me._CreationDate.Equals(value) = false) Then
                Me.OnCreationDateChanging(value)
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
                Me.OnCreationDateChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsExternalUser", DbType:="Bit")> _
Public Property IsExternalUser() As System.Nullable(Of Boolean)
        Get
            Return Me._IsExternalUser
        End Get
        Set(value As System.Nullable(Of Boolean))
            ' Nothing, False and True are three distinct states, so moving from Nothing to False
            ' raises both events.
            If (Me._IsExternalUser.Equals(value) = false) Then
                Me.OnIsExternalUserChanging(value)
                Me.SendPropertyChanging
                Me._IsExternalUser = value
                Me.SendPropertyChanged("IsExternalUser")
                Me.OnIsExternalUserChanged
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Called by every setter before it writes its field, giving listeners the moment before the
    ''' change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object is made only when a handler is attached, so there is no allocation without
    ''' listeners.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
