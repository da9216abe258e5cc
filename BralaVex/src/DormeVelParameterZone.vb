' Maps each row of dbo.DormeVelParameterZones to an object that ties one parameter to one location
' through the foreign keys ParameterID and LocalId, each paired with an EntityRef to the related
' entity. The id properties and the reference properties write to the same backing fields. A
' reference setter copies the related key into the id field and keeps the related entity's
' DormeVelParameterZones collection in step. Every setter raises PropertyChanging before it writes
' a field and PropertyChanged after, so LINQ to SQL change tracking can record the old value
' first.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelParameterZones")> _
Public Class DormeVelParameterZone
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared args object serves every PropertyChanging raise, so no allocation happens per
    ''' change and the event names no property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ParamZoneId As Integer

    Private _ParameterID As Integer

    Private _LocalId As Integer

    Private _DormeVelMastLocal As EntityRef(Of DormeVelMastLocal)

    Private _DormeVelMastParameter As EntityRef(Of DormeVelMastParameter)

    Public Sub New()
        MyBase.New()
        ' Converting Nothing gives the default EntityRef, which holds no entity and reports
        ' HasLoadedOrAssignedValue as False until a value is loaded or assigned.
        Me._DormeVelMastLocal = CType(Nothing, EntityRef(Of DormeVelMastLocal))
        Me._DormeVelMastParameter = CType(Nothing, EntityRef(Of DormeVelMastParameter))
    End Sub

    ''' <summary>
    ''' The database generates this key, and AutoSync.OnInsert has LINQ to SQL copy the new identity
    ''' back into the field after the insert, so code need not set it before inserting.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParamZoneId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ParamZoneId() As Integer
        Get
            Return Me._ParamZoneId
        End Get
        Set(ByVal value As Integer)
            If ((Me._ParamZoneId = value) = False) Then
                Me.SendPropertyChanging()
                Me._ParamZoneId = value
                Me.SendPropertyChanged("ParamZoneId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParameterID", DbType:="Int NOT NULL")> _
    Public Property ParameterID() As Integer
        Get
            Return Me._ParameterID
        End Get
        Set(ByVal value As Integer)
            If ((Me._ParameterID = value) = False) Then
                ' Once the parameter reference is loaded or assigned, the parameter can only
                ' change through DormeVelMastParameter.
                If Me._DormeVelMastParameter.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ParameterID = value
                Me.SendPropertyChanged("ParameterID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocalId", DbType:="Int NOT NULL")> _
    Public Property LocalId() As Integer
        Get
            Return Me._LocalId
        End Get
        Set(ByVal value As Integer)
            If ((Me._LocalId = value) = False) Then
                ' Once the location reference is loaded or assigned, the location can only
                ' change through DormeVelMastLocal.
                If Me._DormeVelMastLocal.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._LocalId = value
                Me.SendPropertyChanged("LocalId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastLocal_DormeVelParameterZone", Storage:="_DormeVelMastLocal", ThisKey:="LocalId", OtherKey:="LocalId", IsForeignKey:=True)> _
    Public Property DormeVelMastLocal() As DormeVelMastLocal
        Get
            Return Me._DormeVelMastLocal.Entity
        End Get
        Set(ByVal value As DormeVelMastLocal)
            Dim previousValue As DormeVelMastLocal = Me._DormeVelMastLocal.Entity
            ' The setter runs when the new location differs or when nothing has been loaded or
            ' assigned yet, so assigning Nothing to a fresh object still records an assignment and
            ' sets LocalId.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastLocal.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before Remove is called, so if that removal reaches
                    ' back into this setter it finds no previous location and does not repeat the
                    ' detach.
                    Me._DormeVelMastLocal.Entity = Nothing
                    previousValue.DormeVelParameterZones.Remove(Me)
                End If
                Me._DormeVelMastLocal.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelParameterZones.Add(Me)
                    ' The key is written to the backing field directly, because the LocalId setter
                    ' would throw now that the reference holds a value.
                    Me._LocalId = value.LocalId
                Else
                    ' LocalId is a non-nullable Integer, so Nothing stores 0, and detaching the
                    ' location leaves LocalId at 0 rather than empty.
                    Me._LocalId = Nothing
                End If
                Me.SendPropertyChanged("DormeVelMastLocal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DeleteOnNull makes LINQ to SQL delete this zone on SubmitChanges when the reference is set
    ''' to Nothing. DeleteRule states that deleting the parameter cascades to its zones.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastParameter_DormeVelParameterZone", Storage:="_DormeVelMastParameter", ThisKey:="ParameterID", OtherKey:="ParameterID", IsForeignKey:=True, DeleteRule:="CASCADE", DeleteOnNull:=True)> _
    Public Property DormeVelMastParameter() As DormeVelMastParameter
        Get
            Return Me._DormeVelMastParameter.Entity
        End Get
        Set(ByVal value As DormeVelMastParameter)
            Dim previousValue As DormeVelMastParameter = Me._DormeVelMastParameter.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastParameter.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastParameter.Entity = Nothing
                    previousValue.DormeVelParameterZones.Remove(Me)
                End If
                Me._DormeVelMastParameter.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelParameterZones.Add(Me)
                    ' As with the location, the id bypasses the ParameterID setter, which refuses
                    ' changes once the reference holds a value.
                    Me._ParameterID = value.ParameterID
                Else
                    Me._ParameterID = Nothing
                End If
                Me.SendPropertyChanged("DormeVelMastParameter")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Called before each field write so that listeners can still see the old value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    ''' <summary>
    ''' Raised after the write. Reference setters pass the reference's name, not the id's, even
    ''' though the id changed too.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
