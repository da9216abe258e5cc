' Maps rows of dbo.DormeVelRelatorioSubTemplateService, each linking at most one
' DormeVelRelatorioSubTemplate and one DormeVelMastserviceType through two nullable foreign keys.
' Each key has a plain setter and an EntityRef-backed reference setter that share one backing
' field. The reference setters move the object between the related entities'
' DormeVelRelatorioSubTemplateServices collections and copy the related key into the id. All
' setters raise PropertyChanging before writing and PropertyChanged after, the notifications LINQ
' to SQL change tracking listens for.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelRelatorioSubTemplateService")> _
Public Class DormeVelRelatorioSubTemplateService
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' A single shared args instance is reused for every PropertyChanging raise instead of
    ''' allocating one per change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _RelatorioSubTemplateServiceId As Integer

    Private _RelatorioSubTemplateId As Nullable(Of Integer)

    Private _SubTemplateServiceId As Nullable(Of Integer)

    Private _DormeVelRelatorioSubTemplate As EntityRef(Of DormeVelRelatorioSubTemplate)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Public Sub New()
        MyBase.New()
        ' The default EntityRef holds no entity and reports no loaded or assigned value, which
        ' lets the id setters be used before any reference is touched.
        Me._DormeVelRelatorioSubTemplate = CType(Nothing, EntityRef(Of DormeVelRelatorioSubTemplate))
        Me._DormeVelMastserviceType = CType(Nothing, EntityRef(Of DormeVelMastserviceType))
    End Sub

    ''' <summary>
    ''' The database generates this identity, and AutoSync.OnInsert copies the new value back after
    ''' the insert, so code need not assign it before inserting.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioSubTemplateServiceId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property RelatorioSubTemplateServiceId() As Integer
        Get
            Return Me._RelatorioSubTemplateServiceId
        End Get
        Set(ByVal value As Integer)
            If ((Me._RelatorioSubTemplateServiceId = value) = False) Then
                Me.SendPropertyChanging()
                Me._RelatorioSubTemplateServiceId = value
                Me.SendPropertyChanged("RelatorioSubTemplateServiceId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioSubTemplateId", DbType:="Int")> _
    Public Property RelatorioSubTemplateId() As Nullable(Of Integer)
        Get
            Return Me._RelatorioSubTemplateId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable Equals treats two Nothing values as equal and Nothing against a number as
            ' different. For example, with 5 stored, assigning 5 does nothing, while assigning
            ' Nothing goes on to the reference check.
            If (Me._RelatorioSubTemplateId.Equals(value) = False) Then
                ' While the reference is loaded or assigned, the id can only change through
                ' DormeVelRelatorioSubTemplate. Otherwise the id and the entity would disagree.
                If Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RelatorioSubTemplateId = value
                Me.SendPropertyChanged("RelatorioSubTemplateId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubTemplateServiceId", DbType:="Int")> _
    Public Property SubTemplateServiceId() As Nullable(Of Integer)
        Get
            Return Me._SubTemplateServiceId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._SubTemplateServiceId.Equals(value) = False) Then
                ' While DormeVelMastserviceType holds a value, the id must be changed through
                ' that reference.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._SubTemplateServiceId = value
                Me.SendPropertyChanged("SubTemplateServiceId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelRelatorioSubTemplate_DormeVelRelatorioSubTemplateService", Storage:="_DormeVelRelatorioSubTemplate", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId", IsForeignKey:=True)> _
    Public Property DormeVelRelatorioSubTemplate() As DormeVelRelatorioSubTemplate
        Get
            Return Me._DormeVelRelatorioSubTemplate.Entity
        End Get
        Set(ByVal value As DormeVelRelatorioSubTemplate)
            Dim previousValue As DormeVelRelatorioSubTemplate = Me._DormeVelRelatorioSubTemplate.Entity
            ' Runs when the sub-template changes or when no value has been loaded or assigned yet,
            ' so a first assignment of Nothing is still recorded.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing the reference first means that if removal from the old collection
                    ' calls back into this setter, it sees no previous value and stops there.
                    Me._DormeVelRelatorioSubTemplate.Entity = Nothing
                    previousValue.DormeVelRelatorioSubTemplateServices.Remove(Me)
                End If
                Me._DormeVelRelatorioSubTemplate.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelRelatorioSubTemplateServices.Add(Me)
                    ' Written to the field directly, because the RelatorioSubTemplateId setter
                    ' would throw now that the reference holds a value.
                    Me._RelatorioSubTemplateId = value.RelatorioSubTemplateId
                Else
                    ' The field is Nullable, so detaching the sub-template leaves the key empty,
                    ' stored as NULL, rather than 0.
                    Me._RelatorioSubTemplateId = CType(Nothing, Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelRelatorioSubTemplate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The key names differ: SubTemplateServiceId on this side joins ServiceTypeId on
    ''' DormeVelMastserviceType, so renaming either property means updating this attribute.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelRelatorioSubTemplateService", Storage:="_DormeVelMastserviceType", ThisKey:="SubTemplateServiceId", OtherKey:="ServiceTypeId", IsForeignKey:=True)> _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(ByVal value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            ' The same order applies as for DormeVelRelatorioSubTemplate: clear, remove, set,
            ' add, then copy ServiceTypeId into SubTemplateServiceId.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.DormeVelRelatorioSubTemplateServices.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelRelatorioSubTemplateServices.Add(Me)
                    ' For example, assigning a service type whose ServiceTypeId is 3 sets
                    ' SubTemplateServiceId to 3 without passing through its guarded setter.
                    Me._SubTemplateServiceId = value.ServiceTypeId
                Else
                    Me._SubTemplateServiceId = CType(Nothing, Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Called before every field write, so a subclass override runs while the old value is still in
    ''' place.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    ''' <summary>
    ''' Raised after the write. Reference setters pass only the reference's name, so listeners
    ''' watching the id property get no event when the id changes that way.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
