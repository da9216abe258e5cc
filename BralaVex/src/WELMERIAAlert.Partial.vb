' Maps dbo.WELMERIAAlert rows to LINQ to SQL entities that a DataContext can insert and update,
' keyed by the database-generated AlertId. On a change, each setter raises PropertyChanging,
' stores the field, then raises PropertyChanged with the property's name, all through the two
' protected helpers at the end. ToEmployeeId and the DormeVelEmployeeBasic reference describe the
' same link to an employee. Assigning the reference rewrites the key and moves this alert between
' employees' WELMERIAAlerts collections. Assigning the key directly is refused once a reference
' has been loaded or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Data.System.Linq
Imports System.ComponentModel

''' <summary>
''' Maps the dbo.WELMERIAAlert table. The DataContext tracks edits through the change events
''' rather than by comparing every loaded object. Every setter must therefore raise
''' PropertyChanging before it writes its field, so the original values are captured first.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.WELMERIAAlert")>  _
Public Class WELMERIAAlert
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' With IsDbGenerated and AutoSync.OnInsert, the identity value the database assigns is read
    ''' back into this field after an insert; before that the field holds 0.
    ''' </summary>
    Private _AlertId As Long

    Private _AlertCode As String

    Private _AlertDesc As String

    Private _Subject As String

    Private _Message As String

    Private _Recurrence As Boolean

    Private _PeriodValue As System.Nullable(Of Integer)

    Private _AlertTime As System.Nullable(Of Date)

    Private _LastModified As System.Nullable(Of Date)

    Private _FromId As String

    Private _ToId As String

    Private _CCId As String

    Private _BCCId As String

    Private _Status As String

    Private _DeadlineDate As System.Nullable(Of Date)

    ''' <summary>
    ''' The DormeVelEmployeeBasic setter writes this field directly, so key changes made that way
    ''' skip the ToEmployeeId setter, its guard and its events.
    ''' </summary>
    Private _ToEmployeeId As System.Nullable(Of Integer)

    Private _RetryCount As System.Nullable(Of Integer)

    Private _BaseRetryCount As System.Nullable(Of Integer)

    ''' <summary>
    ''' The EntityRef holds the related employee; when a loader is attached, the employee is fetched
    ''' on first access, and HasLoadedOrAssignedValue reports whether it has been loaded or set.
    ''' </summary>
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging raise, so no
    ''' allocation is made per set, but listeners cannot tell from it which property is about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New
        ' Resetting the EntityRef structure to its default leaves it with no entity and no loader,
        ' so HasLoadedOrAssignedValue stays False until a row or a caller sets it.
        Me._DormeVelEmployeeBasic = CType(Nothing,EntityRef(Of DormeVelEmployeeBasic))

    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertId", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property AlertId As Long
        Get
            Return Me._AlertId
        End Get

        Set(value As Long)
            ' Compares with = on Long, so assigning the same key again raises no events.
            If ((Me._AlertId = value) _
                        = false) Then
                ' PropertyChanging comes before the write so a tracking DataContext can copy the
                ' original values first, and PropertyChanged follows it so listeners read the new
                ' value.
                SendPropertyChanging
                Me._AlertId = value
                SendPropertyChanged("AlertId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertCode", DbType:="VarChar(20)")>  _
    Public Property AlertCode As String
        Get
            Return Me._AlertCode
        End Get

        Set(value As String)
            If (String.Equals(Me._AlertCode, value) = false) Then
                SendPropertyChanging
                Me._AlertCode = value
                SendPropertyChanged("AlertCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull:=False declares a column that never holds NULL, unlike AlertCode above, which
    ''' allows it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertDesc", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property AlertDesc As String
        Get
            Return Me._AlertDesc
        End Get

        Set(value As String)
            If (String.Equals(Me._AlertDesc, value) = false) Then
                SendPropertyChanging
                Me._AlertDesc = value
                SendPropertyChanged("AlertDesc")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Subject", DbType:="VarChar(250) NOT NULL", CanBeNull:=false)>  _
    Public Property Subject As String
        Get
            Return Me._Subject
        End Get

        Set(value As String)
            If (String.Equals(Me._Subject, value) = false) Then
                SendPropertyChanging
                Me._Subject = value
                SendPropertyChanged("Subject")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Message", DbType:="VarChar(2000) NOT NULL", CanBeNull:=false)>  _
    Public Property Message As String
        Get
            Return Me._Message
        End Get

        Set(value As String)
            If (String.Equals(Me._Message, value) = false) Then
                SendPropertyChanging
                Me._Message = value
                SendPropertyChanged("Message")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Recurrence", DbType:="Bit NOT NULL")>  _
    Public Property Recurrence As Boolean
        Get
            Return Me._Recurrence
        End Get

        Set(value As Boolean)
            ' Written as (a = b) = False, which for Booleans means the events fire only when the
            ' flag actually flips.
            If ((Me._Recurrence = value) _
                        = false) Then
                SendPropertyChanging
                Me._Recurrence = value
                SendPropertyChanged("Recurrence")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PeriodValue", DbType:="Int")>  _
    Public Property PeriodValue As System.Nullable(Of Integer)
        Get
            Return Me._PeriodValue
        End Get

        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals treats Nothing to Nothing as no change and Nothing to 0 as a change,
            ' so only real differences raise the events; the other nullable setters below behave
            ' the same way.
            If (Me._PeriodValue.Equals(value) = false) Then
                SendPropertyChanging
                Me._PeriodValue = value
                SendPropertyChanged("PeriodValue")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlertTime", DbType:="DateTime")>  _
    Public Property AlertTime As System.Nullable(Of Date)
        Get
            Return Me._AlertTime
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._AlertTime.Equals(value) = false) Then
                SendPropertyChanging
                Me._AlertTime = value
                SendPropertyChanged("AlertTime")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastModified", DbType:="DateTime")>  _
    Public Property LastModified As System.Nullable(Of Date)
        Get
            Return Me._LastModified
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._LastModified.Equals(value) = false) Then
                SendPropertyChanging
                Me._LastModified = value
                SendPropertyChanged("LastModified")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FromId", DbType:="VarChar(250) NOT NULL", CanBeNull:=false)>  _
    Public Property FromId As String
        Get
            Return Me._FromId
        End Get

        Set(value As String)
            If (String.Equals(Me._FromId, value) = false) Then
                SendPropertyChanging
                Me._FromId = value
                SendPropertyChanged("FromId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ToId", DbType:="VarChar(1000) NOT NULL", CanBeNull:=false)>  _
    Public Property ToId As String
        Get
            Return Me._ToId
        End Get

        Set(value As String)
            If (String.Equals(Me._ToId, value) = false) Then
                SendPropertyChanging
                Me._ToId = value
                SendPropertyChanged("ToId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FromId and ToId are required columns, while CCId and BCCId accept NULL; ToId, CCId and BCCId
    ''' each hold up to 1000 characters.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CCId", DbType:="VarChar(1000)")>  _
    Public Property CCId As String
        Get
            Return Me._CCId
        End Get

        Set(value As String)
            If (String.Equals(Me._CCId, value) = false) Then
                SendPropertyChanging
                Me._CCId = value
                SendPropertyChanged("CCId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BCCId", DbType:="VarChar(1000)")>  _
    Public Property BCCId As String
        Get
            Return Me._BCCId
        End Get

        Set(value As String)
            If (String.Equals(Me._BCCId, value) = false) Then
                SendPropertyChanging
                Me._BCCId = value
                SendPropertyChanged("BCCId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Status is a required column of up to 20 characters, and any string is accepted here as long
    ''' as it differs from the current one.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Status", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property Status As String
        Get
            Return Me._Status
        End Get

        Set(value As String)
            If (String.Equals(Me._Status, value) = false) Then
                SendPropertyChanging
                Me._Status = value
                SendPropertyChanged("Status")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeadlineDate", DbType:="DateTime")>  _
    Public Property DeadlineDate As System.Nullable(Of Date)
        Get
            Return Me._DeadlineDate
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._DeadlineDate.Equals(value) = false) Then
                SendPropertyChanging
                Me._DeadlineDate = value
                SendPropertyChanged("DeadlineDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ToEmployeeId", DbType:="Int")>  _
    Public Property ToEmployeeId As System.Nullable(Of Integer)
        Get
            Return Me._ToEmployeeId
        End Get

        Set(value As System.Nullable(Of Integer))
            If (Me._ToEmployeeId.Equals(value) = false) Then
                ' While an employee is loaded or assigned, the key cannot change on its own,
                ' because the key and the reference would then disagree. Change
                ' DormeVelEmployeeBasic instead, which updates the key too.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then

                    ' Throwing before any event is raised leaves the key unchanged, and listeners
                    ' see nothing.
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If

                SendPropertyChanging
                Me._ToEmployeeId = value
                SendPropertyChanged("ToEmployeeId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RetryCount", DbType:="Int")>  _
    Public Property RetryCount As System.Nullable(Of Integer)
        Get
            Return Me._RetryCount
        End Get

        Set(value As System.Nullable(Of Integer))
            If (Me._RetryCount.Equals(value) = false) Then
                SendPropertyChanging
                Me._RetryCount = value
                SendPropertyChanged("RetryCount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' BaseRetryCount and RetryCount are independent columns, and neither setter reads or adjusts
    ''' the other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BaseRetryCount", DbType:="Int")>  _
    Public Property BaseRetryCount As System.Nullable(Of Integer)
        Get
            Return Me._BaseRetryCount
        End Get

        Set(value As System.Nullable(Of Integer))
            If (Me._BaseRetryCount.Equals(value) = false) Then
                SendPropertyChanging
                Me._BaseRetryCount = value
                SendPropertyChanged("BaseRetryCount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ToEmployeeId is the foreign key to EmployeeId. This property keeps the reference, the
    ''' employee's WELMERIAAlerts collection and the key in step.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_WELMERIAAlert", Storage:="_DormeVelEmployeeBasic", ThisKey:="ToEmployeeId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
    Public Property DormeVelEmployeeBasic As DormeVelEmployeeBasic
        Get
            ' When a loader is attached and nothing has been loaded yet, reading Entity fetches
            ' the employee at that moment.
            Return Me._DormeVelEmployeeBasic.Entity
        End Get

        Set(value As DormeVelEmployeeBasic)
            ' Captured before anything changes so the alert can later be removed from the old
            ' employee's collection.
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' The body runs when the employee differs, or when nothing has been loaded or assigned
            ' yet; in that second case, assigning Nothing to a new alert still clears ToEmployeeId
            ' and marks the reference as assigned, after which the ToEmployeeId setter throws.
            If ((Object.Equals(previousValue, value)  _
                        = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The old link is undone on both sides: the reference is emptied, then this
                    ' alert leaves the previous employee's WELMERIAAlerts collection.
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.WELMERIAAlerts.Remove(Me)
                End If

                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    ' The new employee's collection gains this alert, keeping the employee side in
                    ' step with the reference just set.
                    value.WELMERIAAlerts.Add(Me)
                    ' The key is copied from the new employee: after assigning an employee whose
                    ' EmployeeId is 42, ToEmployeeId reads 42 without its own setter having run.
                    Me._ToEmployeeId = CType(value.EmployeeId,Integer?)

                Else
                    ' Assigning Nothing empties the key too, so the alert ends with no employee
                    ' and a NULL ToEmployeeId.
                    Me._ToEmployeeId = CType(Nothing,Integer?)

                End If

                ' Only one PropertyChanged is raised, under the reference's name, so listeners
                ' watching ToEmployeeId get no event of their own even though the key changed.
                SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

#Region "INotifyPropertyChanging Members"

    ''' <summary>
    ''' PropertyChangingEvent is the backing field VB creates for the event; it is Nothing when no
    ''' handler is attached, so the raise is skipped. Overridable lets a derived class add work
    ''' before each change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If PropertyChangingEvent IsNot Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

#End Region

#Region "INotifyPropertyChanged Members"

    ''' <summary>
    ''' Builds new arguments on each call carrying the property name, so unlike PropertyChanging,
    ''' listeners can tell which property changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class
