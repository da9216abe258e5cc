''' <summary>
''' Maps one row of dbo.GridColumns for LINQ to SQL. Each row holds a column name under a grid code,
''' an optional visibility flag, and optional links to a PI_ExternalUser and a
''' DormeVelEmployeeBasic. Every setter compares the new value with the stored one, and only on a
''' real change does it raise PropertyChanging, write the field, then raise PropertyChanged; a
''' DataContext's change tracker depends on that order to capture original values. Each link is
''' stored twice, as a nullable key field and as an EntityRef. The reference setters keep the key,
''' the reference and the other entity's GridColumns collection in step, and the key setters refuse
''' changes once the reference is loaded or assigned.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.GridColumns")>  _
Public Class GridColumn
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' A single shared args object with an empty property name serves every PropertyChanging event,
    ''' so a change allocates nothing; listeners cannot tell from it which property is about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _GridCode As String
    
    Private _ColumnName As String
    
    Private _Visible As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' Nothing means no linked external user; when a user is attached this must equal that user's
    ''' Id, and the PI_ExternalUser setter writes it directly to keep the two matched.
    ''' </summary>
    Private _Id_PI_ExternalUsers As System.Nullable(Of Long)
    
    Private _EmployeeId_DormeVelEmployeeBasics As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' Its HasLoadedOrAssignedValue flag decides whether Id_PI_ExternalUsers may still be set
    ''' directly.
    ''' </summary>
    Private _PI_ExternalUser As System.Data.Linq.EntityRef(Of PI_ExternalUser)
    
    Private _DormeVelEmployeeBasic As System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
    
    ''' <summary>
    ''' Both references start as the default EntityRef with nothing loaded or assigned, so the two
    ''' key properties can be set freely until a reference is assigned or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._PI_ExternalUser = CType(Nothing,System.Data.Linq.EntityRef(Of PI_ExternalUser))
        Me._DormeVelEmployeeBasic = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
    End Sub
    
    ''' <summary>
    ''' The database generates this identity value and AutoSync.OnInsert copies it back after the
    ''' insert, so a new object reads 0 until it is submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GridCode", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property GridCode() As String
        Get
            Return Me._GridCode
        End Get
        Set
            ' String.Equals is ordinal and case-sensitive: "abc" to "ABC" counts as a change,
            ' Nothing to Nothing does not. No length or null check is made here; the column limits
            ' apply only when the database receives the row.
            If (String.Equals(Me._GridCode, value) = false) Then
                Me.SendPropertyChanging
                Me._GridCode = value
                Me.SendPropertyChanged("GridCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ColumnName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property ColumnName() As String
        Get
            Return Me._ColumnName
        End Get
        Set
            If (String.Equals(Me._ColumnName, value) = false) Then
                Me.SendPropertyChanging
                Me._ColumnName = value
                Me.SendPropertyChanged("ColumnName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Visible", DbType:="Bit")>  _
    Public Property Visible() As System.Nullable(Of Boolean)
        Get
            Return Me._Visible
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal but Nothing and False as
            ' different, so moving from Nothing to False still raises both events.
            If (Me._Visible.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Visible = value
                Me.SendPropertyChanged("Visible")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id_PI_ExternalUsers", DbType:="BigInt")>  _
    Public Property Id_PI_ExternalUsers() As System.Nullable(Of Long)
        Get
            Return Me._Id_PI_ExternalUsers
        End Get
        Set
            If (Me._Id_PI_ExternalUsers.Equals(value) = false) Then
                ' Once the reference is loaded or assigned, the key can only change through
                ' PI_ExternalUser; otherwise the key and the entity could point at different
                ' users.
                If Me._PI_ExternalUser.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._Id_PI_ExternalUsers = value
                Me.SendPropertyChanged("Id_PI_ExternalUsers")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int")>  _
    Public Property EmployeeId_DormeVelEmployeeBasics() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId_DormeVelEmployeeBasics
        End Get
        Set
            If (Me._EmployeeId_DormeVelEmployeeBasics.Equals(value) = false) Then
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._EmployeeId_DormeVelEmployeeBasics = value
                Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_GridColumn", Storage:="_PI_ExternalUser", ThisKey:="Id_PI_ExternalUsers", OtherKey:="Id", IsForeignKey:=true)>  _
    Public Property PI_ExternalUser() As PI_ExternalUser
        Get
            Return Me._PI_ExternalUser.Entity
        End Get
        Set
            Dim previousValue As PI_ExternalUser = Me._PI_ExternalUser.Entity
            ' The body also runs when the reference was never loaded or assigned, even for an
            ' equal value, so that the assignment gets recorded and the key gets set from it.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ExternalUser.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The old user is cleared and removed from its GridColumns first, so this row
                ' never sits in two users' collections at once.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ExternalUser.Entity = Nothing
                    previousValue.GridColumns.Remove(Me)
                End If
                Me._PI_ExternalUser.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Example: moving from a user with Id 5 to one with Id 9 removes the row from
                    ' the first user's GridColumns, adds it to the second's, and sets the key to
                    ' 9. The field is written directly because the Id_PI_ExternalUsers setter
                    ' would now throw.
                    value.GridColumns.Add(Me)
                    Me._Id_PI_ExternalUsers = value.Id
                Else
                    ' Assigning Nothing clears the key as well, leaving the row with no external
                    ' user.
                    Me._Id_PI_ExternalUsers = CType(Nothing,Nullable(Of Long))
                End If
                Me.SendPropertyChanged("PI_ExternalUser")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_GridColumn", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The old employee is detached first, following the same order as PI_ExternalUser,
                ' before the new one is attached and its EmployeeId is copied into the key field.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.GridColumns.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.GridColumns.Add(Me)
                    Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
                Else
                    Me._EmployeeId_DormeVelEmployeeBasics = CType(Nothing,Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' The event is raised only when someone has subscribed, for example a DataContext tracking
    ''' this object.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike PropertyChanging, each call builds new args that carry the changed property's name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
