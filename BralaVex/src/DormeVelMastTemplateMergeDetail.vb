' Maps dbo.DormeVelMastTemplateMergeDetails rows, each linking one DormeVelMastTemplateMerge to
' one DormeVelRelatorioSubTemplate, with an optional MergeOrder. Both foreign keys are held twice:
' as raw integers and as EntityRef links to the parent objects. The association setters keep each
' pair in step and update the parent's child set. The raw key setters refuse to change once a link
' is loaded or assigned, so from then on keys move only through the object properties. Setters
' raise PropertyChanging before writing and PropertyChanged after.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelMastTemplateMergeDetails")> _
Public Class DormeVelMastTemplateMergeDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _MergeDetailId As Integer

    Private _MergeId As Integer

    Private _RelatorioSubTemplateId As Integer

    Private _MergeOrder As System.Nullable(Of Integer)

    Private _DormeVelMastTemplateMerge As EntityRef(Of DormeVelMastTemplateMerge)

    Private _DormeVelRelatorioSubTemplate As EntityRef(Of DormeVelRelatorioSubTemplate)

    Public Sub New()
        MyBase.New()
        ' EntityRef is a structure. Its default holds no entity and reports
        ' HasLoadedOrAssignedValue as False until a value is loaded or assigned.
        Me._DormeVelMastTemplateMerge = CType(Nothing, EntityRef(Of DormeVelMastTemplateMerge))
        Me._DormeVelRelatorioSubTemplate = CType(Nothing, EntityRef(Of DormeVelRelatorioSubTemplate))
    End Sub

    <Column(Storage:="_MergeDetailId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property MergeDetailId() As Integer
        Get
            Return Me._MergeDetailId
        End Get
        Set(value As Integer)
            If ((Me._MergeDetailId = value) = False) Then
                Me.SendPropertyChanging()
                Me._MergeDetailId = value
                Me.SendPropertyChanged("MergeDetailId")
            End If
        End Set
    End Property

    <Column(Storage:="_MergeId", DbType:="Int NOT NULL")> _
    Public Property MergeId() As Integer
        Get
            Return Me._MergeId
        End Get
        Set(value As Integer)
            If ((Me._MergeId = value) = False) Then
                ' Once the parent object is loaded or set, the raw key can change only through
                ' DormeVelMastTemplateMerge. Otherwise the ID and the object could disagree, so this
                ' throws.
                If Me._DormeVelMastTemplateMerge.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._MergeId = value
                Me.SendPropertyChanged("MergeId")
            End If
        End Set
    End Property

    <Column(Storage:="_RelatorioSubTemplateId", DbType:="Int NOT NULL")> _
    Public Property RelatorioSubTemplateId() As Integer
        Get
            Return Me._RelatorioSubTemplateId
        End Get
        Set(value As Integer)
            If ((Me._RelatorioSubTemplateId = value) = False) Then
                ' Same rule as MergeId: once the sub-template is loaded or set, this key changes
                ' only through DormeVelRelatorioSubTemplate.
                If Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RelatorioSubTemplateId = value
                Me.SendPropertyChanged("RelatorioSubTemplateId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MergeOrder is nullable, and Equals counts Nothing against Nothing as no change.
    ''' </summary>
    <Column(Storage:="_MergeOrder", DbType:="Int")> _
    Public Property MergeOrder() As System.Nullable(Of Integer)
        Get
            Return Me._MergeOrder
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._MergeOrder.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._MergeOrder = value
                Me.SendPropertyChanged("MergeOrder")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastTemplateMerge_DormeVelMastTemplateMergeDetail", Storage:="_DormeVelMastTemplateMerge", ThisKey:="MergeId", OtherKey:="MergeId", IsForeignKey:=True)> _
    Public Property DormeVelMastTemplateMerge() As DormeVelMastTemplateMerge
        Get
            Return Me._DormeVelMastTemplateMerge.Entity
        End Get
        Set(value As DormeVelMastTemplateMerge)
            Dim previousValue As DormeVelMastTemplateMerge = Me._DormeVelMastTemplateMerge.Entity
            ' The second test lets the first assignment run even when both the old and new values
            ' are Nothing, so the link becomes marked as assigned.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastTemplateMerge.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The link must be cleared before Remove. Remove runs the old parent's detach
                    ' callback, which sets this property to Nothing again. Because the link is
                    ' already empty, that nested call sees no change and stops instead of looping.
                    Me._DormeVelMastTemplateMerge.Entity = Nothing
                    previousValue.DormeVelMastTemplateMergeDetails.Remove(Me)
                End If
                Me._DormeVelMastTemplateMerge.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Add runs the new parent's attach callback, which assigns this property to
                    ' the same parent again. The nested call finds nothing changed and returns.
                    value.DormeVelMastTemplateMergeDetails.Add(Me)
                    ' The key is written to the field, not through MergeId, because that setter
                    ' would throw now that the link has a value. Example: moving a detail from
                    ' merge 7 to merge 12 removes it from the set of 7, adds it to the set of 12
                    ' and leaves MergeId at 12.
                    Me._MergeId = value.MergeId
                Else
                    ' Nothing as an Integer is 0, so a detail with no parent has MergeId 0.
                    Me._MergeId = Nothing
                End If
                Me.SendPropertyChanged("DormeVelMastTemplateMerge")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelRelatorioSubTemplate_DormeVelMastTemplateMergeDetail", Storage:="_DormeVelRelatorioSubTemplate", ThisKey:="RelatorioSubTemplateId", OtherKey:="RelatorioSubTemplateId", IsForeignKey:=True)> _
    Public Property DormeVelRelatorioSubTemplate() As DormeVelRelatorioSubTemplate
        Get
            Return Me._DormeVelRelatorioSubTemplate.Entity
        End Get
        Set(value As DormeVelRelatorioSubTemplate)
            Dim previousValue As DormeVelRelatorioSubTemplate = Me._DormeVelRelatorioSubTemplate.Entity
            ' Same pattern as DormeVelMastTemplateMerge: the setter does nothing when the value is
            ' unchanged, unless the link has never been assigned.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelRelatorioSubTemplate.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelRelatorioSubTemplate.Entity = Nothing
                    previousValue.DormeVelMastTemplateMergeDetails.Remove(Me)
                End If
                Me._DormeVelRelatorioSubTemplate.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelMastTemplateMergeDetails.Add(Me)
                    ' Written straight to the field for the same reason as MergeId above. With
                    ' Nothing, the key becomes 0.
                    Me._RelatorioSubTemplateId = value.RelatorioSubTemplateId
                Else
                    Me._RelatorioSubTemplateId = Nothing
                End If
                Me.SendPropertyChanged("DormeVelRelatorioSubTemplate")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every setter calls this before its field changes, passing the shared empty-name arguments.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
