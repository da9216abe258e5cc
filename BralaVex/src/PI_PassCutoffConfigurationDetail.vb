' Maps one row of dbo.PI_PassCutoffConfigurationDetails to an object that LINQ to SQL can track: a
' count, two single-character codes, optional display text and a link to a parent
' PI_PassCutoffConfiguration row. Each column setter raises PropertyChanging before a real change
' and PropertyChanged after it, so a tracking DataContext can record the old state before it is
' overwritten. The parent is held in an EntityRef. Assigning the parent keeps the foreign-key
' column and the parent's PI_PassCutoffConfigurationDetails collection in step. Setting the key
' number directly is refused once that reference has been loaded or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_PassCutoffConfigurationDetails")> _
Public Class PI_PassCutoffConfigurationDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged


    ''' <summary>
    ''' One shared instance serves every changing notification; its empty property name tells
    ''' listeners only that something on this object is about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_PI_PassCutoffConfiguration As Long

    Private _NCCount As Integer

    Private _Operation As Char

    Private _Result As Char

    Private _DisplayText As String

    Private _PI_PassCutoffConfiguration As EntityRef(Of PI_PassCutoffConfiguration)

    Public Sub New()
        MyBase.New()
        ' Starts the reference unloaded and unassigned, so HasLoadedOrAssignedValue stays False
        ' until the parent is loaded or the association property is set.
        Me._PI_PassCutoffConfiguration = CType(Nothing, EntityRef(Of PI_PassCutoffConfiguration))
    End Sub

    ''' <summary>
    ''' The database generates this key; AutoSync.OnInsert copies the generated value back into _ID
    ''' once an insert is submitted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' An equal value skips both notifications, so assigning the current value records no
            ' change.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_PassCutoffConfiguration", DbType:="BigInt NOT NULL")> _
    Public Property ID_PI_PassCutoffConfiguration() As Long
        Get
            Return Me._ID_PI_PassCutoffConfiguration
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_PassCutoffConfiguration = value) _
                        = False) Then
                ' Once the parent entity is loaded or assigned, the key must change through
                ' PI_PassCutoffConfiguration instead, because a new number here would disagree
                ' with the held entity.
                If Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_PassCutoffConfiguration = value
                Me.SendPropertyChanged("ID_PI_PassCutoffConfiguration")
            End If
        End Set
    End Property

    <Column(Storage:="_NCCount", DbType:="Int NOT NULL")> _
    Public Property NCCount() As Integer
        Get
            Return Me._NCCount
        End Get
        Set(ByVal value As Integer)
            If ((Me._NCCount = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._NCCount = value
                Me.SendPropertyChanged("NCCount")
            End If
        End Set
    End Property

    <Column(Storage:="_Operation", DbType:="Char(1) NOT NULL")> _
    Public Property Operation() As Char
        Get
            Return Me._Operation
        End Get
        Set(ByVal value As Char)
            If ((Me._Operation = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._Operation = value
                Me.SendPropertyChanged("Operation")
            End If
        End Set
    End Property

    <Column(Storage:="_Result", DbType:="Char(1) NOT NULL")> _
    Public Property Result() As Char
        Get
            Return Me._Result
        End Get
        Set(ByVal value As Char)
            If ((Me._Result = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._Result = value
                Me.SendPropertyChanged("Result")
            End If
        End Set
    End Property

    <Column(Storage:="_DisplayText", DbType:="NVarChar(200)")> _
    Public Property DisplayText() As String
        Get
            Return Me._DisplayText
        End Get
        Set(ByVal value As String)
            ' String.Equals accepts Nothing on either side, so Nothing to Nothing is no change,
            ' while Nothing to an empty string counts as one.
            If (String.Equals(Me._DisplayText, value) = False) Then
                Me.SendPropertyChanging()
                Me._DisplayText = value
                Me.SendPropertyChanged("DisplayText")
            End If
        End Set
    End Property

    <Association(Name:="PI_PassCutoffConfiguration_PI_PassCutoffConfigurationDetail", Storage:="_PI_PassCutoffConfiguration", ThisKey:="ID_PI_PassCutoffConfiguration", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_PassCutoffConfiguration() As PI_PassCutoffConfiguration
        Get
            Return Me._PI_PassCutoffConfiguration.Entity
        End Get
        Set(ByVal value As PI_PassCutoffConfiguration)
            Dim previousValue As PI_PassCutoffConfiguration = Me._PI_PassCutoffConfiguration.Entity
            ' The second test lets the first assignment through even when both the held entity and
            ' the new value are Nothing, which marks the reference as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before this detail leaves the old parent's collection,
                ' so anything reacting to that removal already sees the link broken.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_PassCutoffConfiguration.Entity = Nothing
                    previousValue.PI_PassCutoffConfigurationDetails.Remove(Me)
                End If
                Me._PI_PassCutoffConfiguration.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_PassCutoffConfigurationDetails.Add(Me)
                    ' Copies the parent's key at once, so the column matches the reference before
                    ' submission; a parent with ID 42 sets ID_PI_PassCutoffConfiguration to 42.
                    Me._ID_PI_PassCutoffConfiguration = value.ID
                Else
                    ' With no parent, the non-nullable key falls back to 0, the default Long
                    ' value.
                    Me._ID_PI_PassCutoffConfiguration = CType(Nothing, Long)
                End If
                Me.SendPropertyChanged("PI_PassCutoffConfiguration")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' Checking the event's backing delegate skips raising the event when nothing is
        ' subscribed.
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
