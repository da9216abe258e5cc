Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Department")>  _
Public Class PI_Department
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _Static_Code As String
    
    Private _Description As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID _
                        = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Static_Code", DbType:="Char(2) NOT NULL", CanBeNull:=false)>  _
    Public Property Static_Code() As String
        Get
            Return Me._Static_Code
        End Get
        Set
            If (String.Equals(Me._Static_Code, value) = false) Then
                Me.SendPropertyChanging
                Me._Static_Code = value
                Me.SendPropertyChanged("Static_Code")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(50)")>  _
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
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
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

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.ReportFormats")>  _
Public Class ReportFormat
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ReportFormatCode As Integer
    
    Private _Description As String
    
    Private _Visible As Boolean
    
    Private _PI_ClientReportsConfigs As EntitySet(Of PI_ClientReportsConfig)
    
    Public Sub New()
        MyBase.New
        Me._PI_ClientReportsConfigs = New EntitySet(Of PI_ClientReportsConfig)(AddressOf Me.attach_PI_ClientReportsConfigs, AddressOf Me.detach_PI_ClientReportsConfigs)
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID _
                        = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportFormatCode", DbType:="Int NOT NULL")>  _
    Public Property ReportFormatCode() As Integer
        Get
            Return Me._ReportFormatCode
        End Get
        Set
            If ((Me._ReportFormatCode _
                        = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ReportFormatCode = value
                Me.SendPropertyChanged("ReportFormatCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(200) NOT NULL", CanBeNull:=false)>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Visible", DbType:="Bit NOT NULL")>  _
    Public Property Visible() As Boolean
        Get
            Return Me._Visible
        End Get
        Set
            If ((Me._Visible _
                        = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._Visible = value
                Me.SendPropertyChanged("Visible")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ReportFormat_PI_ClientReportsConfig", Storage:="_PI_ClientReportsConfigs", ThisKey:="ID", OtherKey:="ID_ReportFormats")>  _
    Public Property PI_ClientReportsConfigs() As EntitySet(Of PI_ClientReportsConfig)
        Get
            Return Me._PI_ClientReportsConfigs
        End Get
        Set
            Me._PI_ClientReportsConfigs.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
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
    
    Private Sub attach_PI_ClientReportsConfigs(ByVal entity As PI_ClientReportsConfig)
        Me.SendPropertyChanging
        entity.ReportFormat = Me
    End Sub
    
    Private Sub detach_PI_ClientReportsConfigs(ByVal entity As PI_ClientReportsConfig)
        Me.SendPropertyChanging
        entity.ReportFormat = Nothing
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_AdHocExecutionImages")>  _
Public Class PI_AdHocExecutionImage
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ID_PI_AdHocExecution As Long
    
    Private _ImageName As String
    
    Private _ObservationText As String
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreatedDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _PI_AdHocExecution As EntityRef(Of PI_AdHocExecution)
    
    Public Sub New()
        MyBase.New
        Me._PI_AdHocExecution = New EntityRef(Of PI_AdHocExecution)()
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID _
                        = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_AdHocExecution", DbType:="BigInt NOT NULL")>  _
    Public Property ID_PI_AdHocExecution() As Long
        Get
            Return Me._ID_PI_AdHocExecution
        End Get
        Set
            If ((Me._ID_PI_AdHocExecution _
                        = value) _
                        = false) Then
                If Me._PI_AdHocExecution.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_AdHocExecution = value
                Me.SendPropertyChanged("ID_PI_AdHocExecution")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ImageName", DbType:="NVarChar(200)")>  _
    Public Property ImageName() As String
        Get
            Return Me._ImageName
        End Get
        Set
            If (String.Equals(Me._ImageName, value) = false) Then
                Me.SendPropertyChanging
                Me._ImageName = value
                Me.SendPropertyChanged("ImageName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObservationText", DbType:="NVarChar(2000)")>  _
    Public Property ObservationText() As String
        Get
            Return Me._ObservationText
        End Get
        Set
            If (String.Equals(Me._ObservationText, value) = false) Then
                Me.SendPropertyChanging
                Me._ObservationText = value
                Me.SendPropertyChanged("ObservationText")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set
            If (Me._CreatedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set
            If (Me._CreatedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If (Me._ModifiedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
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
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_AdHocExecution_PI_AdHocExecutionImage", Storage:="_PI_AdHocExecution", ThisKey:="ID_PI_AdHocExecution", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_AdHocExecution() As PI_AdHocExecution
        Get
            Return Me._PI_AdHocExecution.Entity
        End Get
        Set
            Dim previousValue As PI_AdHocExecution = Me._PI_AdHocExecution.Entity
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._PI_AdHocExecution.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_AdHocExecution.Entity = Nothing
                    previousValue.PI_AdHocExecutionImages.Remove(Me)
                End If
                Me._PI_AdHocExecution.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_AdHocExecutionImages.Add(Me)
                    Me._ID_PI_AdHocExecution = value.ID
                Else
                    Me._ID_PI_AdHocExecution = CType(0,Long)
                End If
                Me.SendPropertyChanged("PI_AdHocExecution")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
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
