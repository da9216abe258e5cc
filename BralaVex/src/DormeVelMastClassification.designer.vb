<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastClassifications")>  _
Public Class DormeVelMastClassification
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ClassificationId As Integer
    
    Private _Description As String
    
    Private _OrderNo As Integer
    
    Private _DormeVelMastServiceClasses As System.Data.Linq.EntitySet(Of DormeVelMastServiceClass)
    
    Private _DormeVelMastElementClasses As System.Data.Linq.EntitySet(Of DormeVelMastElementClass)
    
    Public Sub New()
        MyBase.New
        Me._DormeVelMastServiceClasses = New System.Data.Linq.EntitySet(Of DormeVelMastServiceClass)(AddressOf Me.attach_DormeVelMastServiceClasses, AddressOf Me.detach_DormeVelMastServiceClasses)
        Me._DormeVelMastElementClasses = New System.Data.Linq.EntitySet(Of DormeVelMastElementClass)(AddressOf Me.attach_DormeVelMastElementClasses, AddressOf Me.detach_DormeVelMastElementClasses)
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClassificationId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
    Public Property ClassificationId() As Integer
        Get
            Return Me._ClassificationId
        End Get
        Set
            If ((Me._ClassificationId = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ClassificationId = value
                Me.SendPropertyChanged("ClassificationId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderNo", DbType:="Int NOT NULL")>  _
    Public Property OrderNo() As Integer
        Get
            Return Me._OrderNo
        End Get
        Set
            If ((Me._OrderNo = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._OrderNo = value
                Me.SendPropertyChanged("OrderNo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastClassification_DormeVelMastServiceClass", Storage:="_DormeVelMastServiceClasses", ThisKey:="ClassificationId", OtherKey:="ClassificationId")>  _
    Public Property DormeVelMastServiceClasses() As System.Data.Linq.EntitySet(Of DormeVelMastServiceClass)
        Get
            Return Me._DormeVelMastServiceClasses
        End Get
        Set
            Me._DormeVelMastServiceClasses.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastClassification_DormeVelMastElementClass", Storage:="_DormeVelMastElementClasses", ThisKey:="ClassificationId", OtherKey:="ClassificationId")>  _
    Public Property DormeVelMastElementClasses() As System.Data.Linq.EntitySet(Of DormeVelMastElementClass)
        Get
            Return Me._DormeVelMastElementClasses
        End Get
        Set
            Me._DormeVelMastElementClasses.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastClassification.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelMastServiceClasses(ByVal entity As DormeVelMastServiceClass)
        Me.SendPropertyChanging
        entity.DormeVelMastClassification = Me
    End Sub
    
    Private Sub detach_DormeVelMastServiceClasses(ByVal entity As DormeVelMastServiceClass)
        Me.SendPropertyChanging
        entity.DormeVelMastClassification = Nothing
    End Sub
    
    Private Sub attach_DormeVelMastElementClasses(ByVal entity As DormeVelMastElementClass)
        Me.SendPropertyChanging
        entity.DormeVelMastClassification = Me
    End Sub
    
    Private Sub detach_DormeVelMastElementClasses(ByVal entity As DormeVelMastElementClass)
        Me.SendPropertyChanging
        entity.DormeVelMastClassification = Nothing
    End Sub
End Class
