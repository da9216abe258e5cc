' Maps one row of dbo.DormeVelMastElementClass for LINQ to SQL, linking an element to an optional
' classification and a nullable Decimal(5,2) Maximum. It holds two foreign-key pairs: the required
' ElementId with the DormeVelMastElement reference, and the nullable ClassificationId with the
' DormeVelMastClassification reference. Each reference setter moves this row between parents'
' DormeVelMastElementClasses collections and writes its key field directly. Each key setter throws
' once its reference is loaded or assigned. Every setter skips unchanged values; otherwise it
' raises PropertyChanging before writing the field and PropertyChanged after.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.Linq.Expressions
Imports System.ComponentModel


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastElementClass")> _
Partial Public Class DormeVelMastElementClass
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared args with an empty name, reused for every PropertyChanging event, so handlers are not
    ''' told which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ElementClassID As Integer
    
    Private _ElementId As Integer
    
    ''' <summary>
    ''' Decimal(5,2) allows three digits before the point and two after, so 123.45 fits the column
    ''' while 1234.5 does not.
    ''' </summary>
    Private _Maximum As System.Nullable(Of Decimal)
    
    ''' <summary>
    ''' Nullable, so a row may have no classification; Nothing maps to a null column.
    ''' </summary>
    Private _ClassificationId As System.Nullable(Of Integer)
    
    Private _DormeVelMastClassification As EntityRef(Of DormeVelMastClassification)
    
    Private _DormeVelMastElement As EntityRef(Of DormeVelMastElement)
    
    Public Sub New()
        MyBase.New
        ' Both references start as default EntityRefs with no loaded or assigned value, so
        ' ElementId and ClassificationId can be set directly until a reference is set or loaded.
        Me._DormeVelMastClassification = CType(Nothing, EntityRef(Of DormeVelMastClassification))
        Me._DormeVelMastElement = CType(Nothing, EntityRef(Of DormeVelMastElement))
    End Sub
    
    ''' <summary>
    ''' Identity key filled from the database after insert through AutoSync OnInsert; 0 until then.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ElementClassID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ElementClassID() As Integer
        Get
            Return Me._ElementClassID
        End Get
        Set
            If ((Me._ElementClassID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ElementClassID = value
                Me.SendPropertyChanged("ElementClassID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ElementId", DbType:="Int NOT NULL")>  _
    Public Property ElementId() As Integer
        Get
            Return Me._ElementId
        End Get
        Set
            ' Setting the current value returns before the reference check, so re-assigning an
            ' unchanged ElementId never throws.
            If ((Me._ElementId = value)  _
                        = false) Then
                ' Once the DormeVelMastElement reference is loaded or assigned, the key can only
                ' change through that property, and setting it here throws.
                If Me._DormeVelMastElement.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ElementId = value
                Me.SendPropertyChanged("ElementId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Maximum", DbType:="Decimal(5,2)")>  _
    Public Property Maximum() As System.Nullable(Of Decimal)
        Get
            Return Me._Maximum
        End Get
        Set
            ' Decimal equality compares values, not scale, so changing 1.5 to 1.50 counts as
            ' unchanged and raises no events.
            If (Me._Maximum.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Maximum = value
                Me.SendPropertyChanged("Maximum")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClassificationId", DbType:="Int")>  _
    Public Property ClassificationId() As System.Nullable(Of Integer)
        Get
            Return Me._ClassificationId
        End Get
        Set
            ' Nullable comparison: Nothing to Nothing is unchanged, while Nothing to 3 counts as a
            ' change and reaches the reference check.
            If (Me._ClassificationId.Equals(value) = false) Then
                ' Same rule as ElementId: once the DormeVelMastClassification reference is loaded or
                ' assigned, change the key through that reference.
                If Me._DormeVelMastClassification.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ClassificationId = value
                Me.SendPropertyChanged("ClassificationId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastClassification_DormeVelMastElementClass", Storage:="_DormeVelMastClassification", ThisKey:="ClassificationId", OtherKey:="ClassificationId", IsForeignKey:=true)>  _
    Public Property DormeVelMastClassification() As DormeVelMastClassification
        Get
            Return Me._DormeVelMastClassification.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastClassification = Me._DormeVelMastClassification.Entity
            ' Runs when the classification differs, or when the reference was never loaded or
            ' assigned, so a first assignment of Nothing still clears the key.
            If ((Object.Equals(previousValue, value))  _
                        = false)  _
                        OrElse (Me._DormeVelMastClassification.HasLoadedOrAssignedValue = false) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' Cleared before Remove, so the old classification's collection is updated
                    ' while this row no longer points back at it.
                    Me._DormeVelMastClassification.Entity = Nothing
                    previousValue.DormeVelMastElementClasses.Remove(Me)
                End If
                Me._DormeVelMastClassification.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelMastElementClasses.Add(Me)
                    ' Copied into the field, bypassing the ClassificationId setter that would now
                    ' throw; a classification with ClassificationId 3 leaves _ClassificationId at
                    ' 3.
                    Me._ClassificationId = value.ClassificationId
                Else
                    ' Unlike ElementId, clearing the classification sets the key to Nothing, a
                    ' null column, not 0.
                    Me._ClassificationId = CType(Nothing, System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastClassification")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey is this class's ElementId; OtherKey names the parent's member spelled ElementID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastElement_DormeVelMastElementClass", Storage:="_DormeVelMastElement", ThisKey:="ElementId", OtherKey:="ElementID", IsForeignKey:=true)>  _
    Public Property DormeVelMastElement() As DormeVelMastElement
        Get
            Return Me._DormeVelMastElement.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastElement = Me._DormeVelMastElement.Entity
            If ((Object.Equals(previousValue, value))  _
                        = false)  _
                        OrElse (Me._DormeVelMastElement.HasLoadedOrAssignedValue = false) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelMastElement.Entity = Nothing
                    ' Leaves the old element's DormeVelMastElementClasses before joining the new
                    ' one, so the row is listed under one element at a time.
                    previousValue.DormeVelMastElementClasses.Remove(Me)
                End If
                Me._DormeVelMastElement.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelMastElementClasses.Add(Me)
                    ' Direct field write, because the ElementId setter would throw once the
                    ' reference is assigned; no separate ElementId notification is raised.
                    Me._ElementId = value.ElementID
                Else
                    ' Clearing the element resets the non-nullable key to 0.
                    Me._ElementId = CType(Nothing, Integer)
                End If
                ' One notification named DormeVelMastElement covers both the reference change and
                ' the rewritten key.
                Me.SendPropertyChanged("DormeVelMastElement")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastElementClass.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' Each call builds new args naming the changed property.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
