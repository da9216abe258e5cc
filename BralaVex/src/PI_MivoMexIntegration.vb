''' <summary>
''' Maps each row of dbo.PI_MivoMexIntegration to an object for LINQ to SQL: a web service URL, user
''' name, password and a set of three-state feature flags, tied to one DormeVelClientBasic client.
''' Setters follow one pattern: compare, raise PropertyChanging, write, raise PropertyChanged. The
''' client link is held twice, as the integer key ClientID_DormeVelClientBasic and as the EntityRef
''' behind the DormeVelClientBasic property. The reference setter updates the key and the client's
''' PI_MivoMexIntegrations collection together. The key setter refuses a new value once a client is
''' loaded or assigned, so code must either set the key before touching the reference or change the
''' client only through the reference.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_MivoMexIntegration")> _
Public Class PI_MivoMexIntegration
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' This is reused for every PropertyChanging notification; its empty property name means
    ''' handlers cannot tell which property, including the client reference, is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ClientID_DormeVelClientBasic As Integer
    
    Private _IsMivoMexIntegration As System.Nullable(Of Boolean)
    
    Private _WebServiceUrl As String
    
    Private _UserName As String
    
    Private _Password As String
    
    Private _IsClientSearchIpad As System.Nullable(Of Boolean)
    
    Private _IsSendPdfDocument As System.Nullable(Of Boolean)
    
    Private _IsUpdateClientContact As System.Nullable(Of Boolean)
    
    Private _IsAddIntervention As System.Nullable(Of Boolean)
    
    Private _CreatedDate As Date
    
    Private _CreatedUser As Long
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _ModifiedUser As System.Nullable(Of Long)
    
    Private _CreateWorkOrder As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' This field holds the related client object separately from its key, and the
    ''' DormeVelClientBasic setter is the one place that keeps the two in step.
    ''' </summary>
    Private _DormeVelClientBasic As System.Data.Linq.EntityRef(Of DormeVelClientBasic)
    
    Public Sub New()
        MyBase.New
        ' Assigning the default EntityRef leaves it with nothing loaded or assigned. The
        ' ClientID_DormeVelClientBasic setter can then change the key freely until a client object
        ' is attached or loaded.
        Me._DormeVelClientBasic = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelClientBasic))
    End Sub
    
    ''' <summary>
    ''' The database generates this value on insert, and AutoSync.OnInsert copies it back into _ID,
    ''' so it reads 0 on a new object until the row is inserted.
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int NOT NULL")>  _
    Public Property ClientID_DormeVelClientBasic() As Integer
        Get
            Return Me._ClientID_DormeVelClientBasic
        End Get
        Set
            ' Only a different value reaches the guard below: with client 7 loaded, setting 7
            ' again is silent, while setting 8 throws.
            If ((Me._ClientID_DormeVelClientBasic = value)  _
                        = false) Then
                ' Once a client object is loaded or assigned, the raw key may not change on its
                ' own. Change it through DormeVelClientBasic, which updates both together.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsMivoMexIntegration", DbType:="Bit")>  _
    Public Property IsMivoMexIntegration() As System.Nullable(Of Boolean)
        Get
            Return Me._IsMivoMexIntegration
        End Get
        Set
            ' The flags are three-state: Nothing, True or False. Nullable Equals treats Nothing
            ' and Nothing as equal, so False to False is silent, while Nothing to False raises
            ' both events.
            If (Me._IsMivoMexIntegration.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsMivoMexIntegration = value
                Me.SendPropertyChanged("IsMivoMexIntegration")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The setter does not check the NVarChar(250) length; a longer string is accepted here and
    ''' only meets the column limit when the row is written.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WebServiceUrl", DbType:="NVarChar(250)")>  _
    Public Property WebServiceUrl() As String
        Get
            Return Me._WebServiceUrl
        End Get
        Set
            If (String.Equals(Me._WebServiceUrl, value) = false) Then
                Me.SendPropertyChanging
                Me._WebServiceUrl = value
                Me.SendPropertyChanged("WebServiceUrl")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserName", DbType:="NVarChar(50)")>  _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set
            If (String.Equals(Me._UserName, value) = false) Then
                Me.SendPropertyChanging
                Me._UserName = value
                Me.SendPropertyChanged("UserName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Password", DbType:="NVarChar(50)")>  _
    Public Property [Password]() As String
        Get
            Return Me._Password
        End Get
        Set
            If (String.Equals(Me._Password, value) = false) Then
                Me.SendPropertyChanging
                Me._Password = value
                Me.SendPropertyChanged("Password")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsClientSearchIpad", DbType:="Bit")>  _
    Public Property IsClientSearchIpad() As System.Nullable(Of Boolean)
        Get
            Return Me._IsClientSearchIpad
        End Get
        Set
            If (Me._IsClientSearchIpad.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsClientSearchIpad = value
                Me.SendPropertyChanged("IsClientSearchIpad")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsSendPdfDocument", DbType:="Bit")>  _
    Public Property IsSendPdfDocument() As System.Nullable(Of Boolean)
        Get
            Return Me._IsSendPdfDocument
        End Get
        Set
            If (Me._IsSendPdfDocument.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsSendPdfDocument = value
                Me.SendPropertyChanged("IsSendPdfDocument")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsUpdateClientContact", DbType:="Bit")>  _
    Public Property IsUpdateClientContact() As System.Nullable(Of Boolean)
        Get
            Return Me._IsUpdateClientContact
        End Get
        Set
            If (Me._IsUpdateClientContact.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsUpdateClientContact = value
                Me.SendPropertyChanged("IsUpdateClientContact")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAddIntervention", DbType:="Bit")>  _
    Public Property IsAddIntervention() As System.Nullable(Of Boolean)
        Get
            Return Me._IsAddIntervention
        End Get
        Set
            If (Me._IsAddIntervention.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsAddIntervention = value
                Me.SendPropertyChanged("IsAddIntervention")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Being non-nullable, this holds the default Date value on a new object until set, and that
    ''' default is what the insert carries if it is never assigned.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")>  _
    Public Property CreatedDate() As Date
        Get
            Return Me._CreatedDate
        End Get
        Set
            If ((Me._CreatedDate = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CreatedUser is a required BigInt and is 0 until set, whereas ModifiedUser is nullable and
    ''' stays Nothing until assigned.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUser", DbType:="BigInt NOT NULL")>  _
    Public Property CreatedUser() As Long
        Get
            Return Me._CreatedUser
        End Get
        Set
            If ((Me._CreatedUser = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CreatedUser = value
                Me.SendPropertyChanged("CreatedUser")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUser", DbType:="BigInt")>  _
    Public Property ModifiedUser() As System.Nullable(Of Long)
        Get
            Return Me._ModifiedUser
        End Get
        Set
            If (Me._ModifiedUser.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedUser = value
                Me.SendPropertyChanged("ModifiedUser")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateWorkOrder", DbType:="Bit")>  _
    Public Property CreateWorkOrder() As System.Nullable(Of Boolean)
        Get
            Return Me._CreateWorkOrder
        End Get
        Set
            If (Me._CreateWorkOrder.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreateWorkOrder = value
                Me.SendPropertyChanged("CreateWorkOrder")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' IsForeignKey marks this row as the child side: the association joins
    ''' ClientID_DormeVelClientBasic here to ClientID on DormeVelClientBasic.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_PI_MivoMexIntegration", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            ' This returns whatever the EntityRef holds; for an object read by a query with
            ' deferred loading, reading Entity can fetch the client at this point.
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set
            ' Moves this row between parent clients and keeps both sides consistent: the
            ' reference, the parent's PI_MivoMexIntegrations collection and the foreign key column.
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            ' The setter proceeds when the client differs or when nothing is loaded or assigned
            ' yet. On a new object, assigning Nothing still proceeds: the reference becomes
            ' assigned and the key becomes 0, and from then on the key setter throws on any
            ' different value.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (previousValue Is Nothing) Then
                Else
                    ' The reference is cleared before Remove, so if removal calls back into this
                    ' setter with Nothing, that call finds an equal, assigned value and returns
                    ' without recursing.
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_MivoMexIntegrations.Remove(Me)
                End If
                ' The new client is stored before Add for the same reason: a call back into this
                ' setter with the same client finds nothing to change.
                Me._DormeVelClientBasic.Entity = value
                If (value Is Nothing) Then
                    ' CType(Nothing, Integer) is 0, so detaching leaves the key at 0 rather than
                    ' at the old client's id.
                    Me._ClientID_DormeVelClientBasic = CType(Nothing,Integer)
                Else
                    value.PI_MivoMexIntegrations.Add(Me)
                    ' The key is written to the field directly, because the key setter would throw
                    ' now that a value is assigned, and no separate event fires for it. A client
                    ' with ClientID 12 sets the key to 12.
                    Me._ClientID_DormeVelClientBasic = value.ClientID
                End If
                ' Only the reference's name is reported, although the key field changed as well.
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Every setter runs this before any field write, the reference setter included, so a listener
    ''' sees the object before any part of a move between clients.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' This is raised after the write with the property's name; an args object is created only when
    ''' a handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
