<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ProjectEntity")>  _
Public Class PI_ProjectEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ProjectId_DormeVelProjectBasics As Integer
    
    Private _ID_PI_Entity As Long
    
    Private _ProjectObjectId_DormeVelProjectObjects As System.Nullable(Of Integer)
    
    Private _createdDate As System.Nullable(Of Date)
    
    Private _createduserId As System.Nullable(Of Integer)
    
    Private _PI_Entity As System.Data.Linq.EntityRef(Of PI_Entity)
    
    Private _DormeVelProjectObject As System.Data.Linq.EntityRef(Of DormeVelProjectObject)
    
    Private _DormeVelProjectBasic As System.Data.Linq.EntityRef(Of DormeVelProjectBasic)
    
    Public Sub New()
        MyBase.New
        Me._PI_Entity = CType(Nothing,System.Data.Linq.EntityRef(Of PI_Entity))
        Me._DormeVelProjectObject = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelProjectObject))
        Me._DormeVelProjectBasic = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelProjectBasic))
    End Sub
    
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId_DormeVelProjectBasics", DbType:="Int NOT NULL")>  _
    Public Property ProjectId_DormeVelProjectBasics() As Integer
        Get
            Return Me._ProjectId_DormeVelProjectBasics
        End Get
        Set
            If ((Me._ProjectId_DormeVelProjectBasics = value)  _
                        = false) Then
                If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ProjectId_DormeVelProjectBasics = value
                Me.SendPropertyChanged("ProjectId_DormeVelProjectBasics")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt NOT NULL")>  _
    Public Property ID_PI_Entity() As Long
        Get
            Return Me._ID_PI_Entity
        End Get
        Set
            If ((Me._ID_PI_Entity = value)  _
                        = false) Then
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Entity = value
                Me.SendPropertyChanged("ID_PI_Entity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId_DormeVelProjectObjects", DbType:="Int")>  _
    Public Property ProjectObjectId_DormeVelProjectObjects() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectObjectId_DormeVelProjectObjects
        End Get
        Set
            If (Me._ProjectObjectId_DormeVelProjectObjects.Equals(value) = false) Then
                If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ProjectObjectId_DormeVelProjectObjects = value
                Me.SendPropertyChanged("ProjectObjectId_DormeVelProjectObjects")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_createdDate", DbType:="DateTime")>  _
    Public Property createdDate() As System.Nullable(Of Date)
        Get
            Return Me._createdDate
        End Get
        Set
            If (Me._createdDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._createdDate = value
                Me.SendPropertyChanged("createdDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_createduserId", DbType:="Int")>  _
    Public Property createduserId() As System.Nullable(Of Integer)
        Get
            Return Me._createduserId
        End Get
        Set
            If (Me._createduserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._createduserId = value
                Me.SendPropertyChanged("createduserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_ProjectEntity", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Entity() As PI_Entity
        Get
            Return Me._PI_Entity.Entity
        End Get
        Set
            Dim previousValue As PI_Entity = Me._PI_Entity.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._PI_Entity.Entity = Nothing
                    previousValue.PI_ProjectEntities.Remove(Me)
                End If
                Me._PI_Entity.Entity = value
                If (value Is Nothing) Then
                    Me._ID_PI_Entity = CType(0,Long)
                Else
                    value.PI_ProjectEntities.Add(Me)
                    Me._ID_PI_Entity = value.ID
                End If
                Me.SendPropertyChanged("PI_Entity")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_ProjectEntity", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId_DormeVelProjectObjects", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectObject() As DormeVelProjectObject
        Get
            Return Me._DormeVelProjectObject.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._DormeVelProjectObject.Entity = Nothing
                    previousValue.PI_ProjectEntities.Remove(Me)
                End If
                Me._DormeVelProjectObject.Entity = value
                If (value Is Nothing) Then
                    Me._ProjectObjectId_DormeVelProjectObjects = CType(Nothing,Integer?)
                Else
                    value.PI_ProjectEntities.Add(Me)
                    Me._ProjectObjectId_DormeVelProjectObjects = CType(value.ProjectObjectId,Integer?)
                End If
                Me.SendPropertyChanged("DormeVelProjectObject")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ProjectEntity", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId_DormeVelProjectBasics", OtherKey:="ProjectId", IsForeignKey:=true)>  _
    Public Property DormeVelProjectBasic() As DormeVelProjectBasic
        Get
            Return Me._DormeVelProjectBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If ((previousValue Is Nothing)  _
                            = false) Then
                    Me._DormeVelProjectBasic.Entity = Nothing
                    previousValue.PI_ProjectEntities.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (value Is Nothing) Then
                    Me._ProjectId_DormeVelProjectBasics = CType(Nothing,Integer)
                Else
                    value.PI_ProjectEntities.Add(Me)
                    Me._ProjectId_DormeVelProjectBasics = value.ProjectId
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Inspection_Logging")>  _
Public Class PI_Inspection_Logging
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ProjectId_DormeVelProjectBasics As System.Nullable(Of Integer)
    
    Private _ProjectObjectId_DormeVelProjectObjects As System.Nullable(Of Integer)
    
    Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
    
    Private _ErrorLog As String
    
    Private _ErrorLogTime As System.Nullable(Of Date)
    
    Private _IsError As System.Nullable(Of Boolean)
    
    Public Sub New()
        MyBase.New
    End Sub
    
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId_DormeVelProjectBasics", DbType:="Int")>  _
    Public Property ProjectId_DormeVelProjectBasics() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectId_DormeVelProjectBasics
        End Get
        Set
            If (Me._ProjectId_DormeVelProjectBasics.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ProjectId_DormeVelProjectBasics = value
                Me.SendPropertyChanged("ProjectId_DormeVelProjectBasics")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId_DormeVelProjectObjects", DbType:="Int")>  _
    Public Property ProjectObjectId_DormeVelProjectObjects() As System.Nullable(Of Integer)
        Get
            Return Me._ProjectObjectId_DormeVelProjectObjects
        End Get
        Set
            If (Me._ProjectObjectId_DormeVelProjectObjects.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ProjectObjectId_DormeVelProjectObjects = value
                Me.SendPropertyChanged("ProjectObjectId_DormeVelProjectObjects")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
    Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
        Get
            Return Me._AgendamentorId_DormeVelAgendamentor
        End Get
        Set
            If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._AgendamentorId_DormeVelAgendamentor = value
                Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ErrorLog", DbType:="NVarChar(1000)")>  _
    Public Property ErrorLog() As String
        Get
            Return Me._ErrorLog
        End Get
        Set
            If (String.Equals(Me._ErrorLog, value) = false) Then
                Me.SendPropertyChanging
                Me._ErrorLog = value
                Me.SendPropertyChanged("ErrorLog")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ErrorLogTime", DbType:="DateTime")>  _
    Public Property ErrorLogTime() As System.Nullable(Of Date)
        Get
            Return Me._ErrorLogTime
        End Get
        Set
            If (Me._ErrorLogTime.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ErrorLogTime = value
                Me.SendPropertyChanged("ErrorLogTime")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsError", DbType:="Bit")>  _
    Public Property IsError() As System.Nullable(Of Boolean)
        Get
            Return Me._IsError
        End Get
        Set
            If (Me._IsError.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsError = value
                Me.SendPropertyChanged("IsError")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
