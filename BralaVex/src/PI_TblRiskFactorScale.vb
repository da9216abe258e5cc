' Maps one row of dbo.PI_TblRiskFactorScale, a link row that pairs an optional
' PI_TblMastRiskFactor with an optional PI_TblMastScale, so LINQ to SQL can track and save it.
' Both foreign keys are nullable Integers, each backed by its own EntityRef. Each column setter
' sends PropertyChanging before a real change and PropertyChanged after it. Assigning either
' related entity also updates that entity's PI_TblRiskFactorScales collection and copies its key
' into the matching column. A key number cannot be set directly once its reference has been loaded
' or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_TblRiskFactorScale")> _
Public Class PI_TblRiskFactorScale
    Implements INotifyPropertyChanging, INotifyPropertyChanged


    ''' <summary>
    ''' One shared argument object is reused for every changing notification; its empty name gives
    ''' no specific property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_PI_TblMastRiskFactor As Global.System.Nullable(Of Integer)

    Private _ScaleId_PI_TblMastScale As Global.System.Nullable(Of Integer)

    Private _PI_TblMastRiskFactor As EntityRef(Of PI_TblMastRiskFactor)

    Private _PI_TblMastScale As EntityRef(Of PI_TblMastScale)

    Public Sub New()
        MyBase.New()
        ' Both references start unloaded and unassigned, so each key column can be set directly
        ' until its entity is loaded or assigned.
        Me._PI_TblMastRiskFactor = CType(Nothing, EntityRef(Of PI_TblMastRiskFactor))
        Me._PI_TblMastScale = CType(Nothing, EntityRef(Of PI_TblMastScale))
    End Sub

    ''' <summary>
    ''' The database generates this identity key and copies it back into _ID after insert.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If Not (Me._ID = value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_TblMastRiskFactor", DbType:="Int")> _
    Public Property ID_PI_TblMastRiskFactor() As Global.System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_TblMastRiskFactor
        End Get
        Set(ByVal value As Global.System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal and treats empty against 5 as
            ' different, so clearing a set key still counts as a change.
            If Not Me._ID_PI_TblMastRiskFactor.Equals(value) Then
                ' Once the risk factor entity is held, changing the number alone would disagree
                ' with it, so this throws and the change must go through PI_TblMastRiskFactor.
                If Me._PI_TblMastRiskFactor.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_TblMastRiskFactor = value
                Me.SendPropertyChanged("ID_PI_TblMastRiskFactor")
            End If
        End Set
    End Property

    <Column(Storage:="_ScaleId_PI_TblMastScale", DbType:="Int")> _
    Public Property ScaleId_PI_TblMastScale() As Global.System.Nullable(Of Integer)
        Get
            Return Me._ScaleId_PI_TblMastScale
        End Get
        Set(ByVal value As Global.System.Nullable(Of Integer))
            If Not Me._ScaleId_PI_TblMastScale.Equals(value) Then
                ' The same guard applies to the scale reference.
                If Me._PI_TblMastScale.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ScaleId_PI_TblMastScale = value
                Me.SendPropertyChanged("ScaleId_PI_TblMastScale")
            End If
        End Set
    End Property

    <Association(Name:="PI_TblMastRiskFactor_PI_TblRiskFactorScale", Storage:="_PI_TblMastRiskFactor", ThisKey:="ID_PI_TblMastRiskFactor", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_TblMastRiskFactor() As PI_TblMastRiskFactor
        Get
            Return Me._PI_TblMastRiskFactor.Entity
        End Get
        Set(ByVal value As PI_TblMastRiskFactor)
            Dim previousValue As PI_TblMastRiskFactor = Me._PI_TblMastRiskFactor.Entity
            ' The OrElse lets the first assignment of Nothing through, which marks the reference
            ' as assigned even though the entity does not change.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_TblMastRiskFactor.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The old link is cleared before this row leaves the previous risk factor's
                ' collection, so that removal sees the row already detached.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMastRiskFactor.Entity = Nothing
                    previousValue.PI_TblRiskFactorScales.Remove(Me)
                End If
                Me._PI_TblMastRiskFactor.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_TblRiskFactorScales.Add(Me)
                    ' The column follows the new entity at once; a risk factor with ID 7 sets
                    ' ID_PI_TblMastRiskFactor to 7.
                    Me._ID_PI_TblMastRiskFactor = value.ID
                Else
                    ' Removing the risk factor leaves the key empty (no value) rather than 0,
                    ' because the column is nullable.
                    Me._ID_PI_TblMastRiskFactor = CType(Nothing, Global.System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("PI_TblMastRiskFactor")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This link joins on the scale's ScaleId rather than an ID column, so the value copied into
    ''' ScaleId_PI_TblMastScale below comes from ScaleId.
    ''' </summary>
    <Association(Name:="PI_TblMastScale_PI_TblRiskFactorScale", Storage:="_PI_TblMastScale", ThisKey:="ScaleId_PI_TblMastScale", OtherKey:="ScaleId", IsForeignKey:=True)> _
    Public Property PI_TblMastScale() As PI_TblMastScale
        Get
            Return Me._PI_TblMastScale.Entity
        End Get
        Set(ByVal value As PI_TblMastScale)
            Dim previousValue As PI_TblMastScale = Me._PI_TblMastScale.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_TblMastScale.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The same detach order as for the risk factor applies here, this time against the
                ' old scale's PI_TblRiskFactorScales collection.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMastScale.Entity = Nothing
                    previousValue.PI_TblRiskFactorScales.Remove(Me)
                End If
                Me._PI_TblMastScale.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_TblRiskFactorScales.Add(Me)
                    Me._ScaleId_PI_TblMastScale = value.ScaleId
                Else
                    ' Clearing the scale empties the nullable key column.
                    Me._ScaleId_PI_TblMastScale = CType(Nothing, Global.System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("PI_TblMastScale")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' The event is raised only when at least one handler is attached.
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
