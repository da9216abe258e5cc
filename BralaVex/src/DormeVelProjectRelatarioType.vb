' Maps rows of dbo.DormeVelProjectRelatarioType, each linking one DormeVelProjectBasic by
' ProjectId to one DormeVelMastRelatorioType by RelatorioTypeId under a database-generated key.
' Two EntityRef fields hold the related objects. Their setters keep the foreign-key integers and
' the other side's DormeVelProjectRelatarioTypes collection in step, and the raw key setters
' refuse changes once a reference is loaded or assigned. Every setter raises PropertyChanging
' before a change and PropertyChanged after it so a DataContext can track it.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic

<Table(Name:="dbo.DormeVelProjectRelatarioType")> _
Partial Public Class DormeVelProjectRelatarioType
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ProjectRelatarioTypeId As Integer

    Private _ProjectId As Integer

    Private _RelatorioTypeId As Integer

    ''' <summary>
    ''' HasLoadedOrAssignedValue on this EntityRef stays False until LINQ to SQL loads the related
    ''' type or a caller sets DormeVelMastRelatorioType; the key setters and the association setter
    ''' both depend on that flag.
    ''' </summary>
    Private _DormeVelMastRelatorioType As EntityRef(Of DormeVelMastRelatorioType)

    Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)

    ''' <summary>
    ''' Both EntityRef fields must exist before any property is used, because the key and
    ''' association setters read Entity and HasLoadedOrAssignedValue from them.
    ''' </summary>
    Public Sub New()
        Me._DormeVelMastRelatorioType = New EntityRef(Of DormeVelMastRelatorioType)()
        Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)()
    End Sub

    ''' <summary>
    ''' SQL Server fills this IDENTITY key on insert, and AutoSync.OnInsert copies it back, so it
    ''' reads 0 on a row not yet submitted.
    ''' </summary>
    <Column(Storage:="_ProjectRelatarioTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ProjectRelatarioTypeId() As Integer
        Get
            Return Me._ProjectRelatarioTypeId
        End Get
        Set(ByVal value As Integer)
            If ((Me._ProjectRelatarioTypeId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ProjectRelatarioTypeId = value
                Me.SendPropertyChanged("ProjectRelatarioTypeId")
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectId", DbType:="Int NOT NULL")> _
    Public Property ProjectId() As Integer
        Get
            Return Me._ProjectId
        End Get
        Set(ByVal value As Integer)
            If ((Me._ProjectId = value)  _
                        = false) Then
                ' Once the project reference is loaded or assigned, the raw key may not change on
                ' its own. Set DormeVelProjectBasic instead, which also moves this row between the
                ' projects' collections.
                If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ProjectId = value
                Me.SendPropertyChanged("ProjectId")
            End If
        End Set
    End Property

    <Column(Storage:="_RelatorioTypeId", DbType:="Int NOT NULL")> _
    Public Property RelatorioTypeId() As Integer
        Get
            Return Me._RelatorioTypeId
        End Get
        Set(ByVal value As Integer)
            If ((Me._RelatorioTypeId = value)  _
                        = false) Then
                ' Same lock as ProjectId: once the type reference is loaded or assigned, a
                ' different RelatorioTypeId throws, and an equal value passes the outer check
                ' without reaching it.
                If Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._RelatorioTypeId = value
                Me.SendPropertyChanged("RelatorioTypeId")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastRelatorioType_DormeVelProjectRelatarioType", Storage:="_DormeVelMastRelatorioType", ThisKey:="RelatorioTypeId", OtherKey:="RelatorioTypeId", IsForeignKey:=true)> _
    Public Property DormeVelMastRelatorioType() As DormeVelMastRelatorioType
        Get
            Return Me._DormeVelMastRelatorioType.Entity
        End Get
        Set(ByVal value As DormeVelMastRelatorioType)
            Dim previousValue As DormeVelMastRelatorioType = Me._DormeVelMastRelatorioType.Entity
            ' The OrElse clause admits an assignment while the reference is still neither loaded
            ' nor assigned, even if Entity compares equal, so the first assignment always records
            ' the reference and copies its key.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastRelatorioType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' Entity is cleared before Remove, so while the old type's collection runs its
                ' removal, this row already points at no type.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastRelatorioType.Entity = Nothing
                    previousValue.DormeVelProjectRelatarioTypes.Remove(Me)
                End If
                Me._DormeVelMastRelatorioType.Entity = value
                If (value Is Nothing) Then
                    ' Detaching sets RelatorioTypeId to 0, the Integer default, through the field,
                    ' skipping the key setter's exception check.
                    Me._RelatorioTypeId = CType(Nothing, Integer)
                Else
                    value.DormeVelProjectRelatarioTypes.Add(Me)
                    ' Example: assigning a type whose RelatorioTypeId is 7 adds this row to that
                    ' type's collection and sets RelatorioTypeId to 7 through the field, so no
                    ' ForeignKeyReferenceAlreadyHasValueException is raised.
                    Me._RelatorioTypeId = value.RelatorioTypeId
                End If
                Me.SendPropertyChanged("DormeVelMastRelatorioType")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelProjectBasic_DormeVelProjectRelatarioType", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)> _
    Public Property DormeVelProjectBasic() As DormeVelProjectBasic
        Get
            Return Me._DormeVelProjectBasic.Entity
        End Get
        Set(ByVal value As DormeVelProjectBasic)
            ' Same sequence as DormeVelMastRelatorioType: detach from the old project's collection,
            ' attach to the new one, then copy its ProjectId.
            Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelProjectBasic.Entity = Nothing
                    previousValue.DormeVelProjectRelatarioTypes.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (value Is Nothing) Then
                    ' Detaching from the project leaves ProjectId at 0 in the same way.
                    Me._ProjectId = CType(Nothing, Integer)
                Else
                    value.DormeVelProjectRelatarioTypes.Add(Me)
                    Me._ProjectId = value.ProjectId
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised with the shared empty-name args before each field changes; SendPropertyChanged
    ''' follows with the property's name once the new value is stored.
    ''' </summary>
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
