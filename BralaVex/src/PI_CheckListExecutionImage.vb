' Maps one row of dbo.PI_CheckListExecutionImages for LINQ to SQL, holding an image's name,
' observation text, coordinates and document details for a checklist execution detail. Each setter
' returns early on an equal value; otherwise it raises PropertyChanging, writes the backing field,
' then raises PropertyChanged, so a DataContext tracking the entity can record the prior state.
' Two foreign keys are each held twice, as a scalar key field and as an EntityRef to the parent
' entity, and the setters keep both in step. Assigning a parent updates the key field and the
' parent's PI_CheckListExecutionImages collection. Once a parent reference is loaded or assigned,
' its scalar key can no longer be set directly.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

<Table(Name:="dbo.PI_CheckListExecutionImages")> _
Public Class PI_CheckListExecutionImage
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance with an empty property name is reused for every PropertyChanging
    ''' notification on every entity, so listeners are told that something is changing but not which
    ''' property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_PI_ChecklistExecutionDetails As Long

    Private _ImageName As String

    Private _ObservationText As String

    Private _Longitude As String

    Private _Lattitude As String

    Private _ObserId_PI_TblMastObservation As System.Nullable(Of Integer)

    Private _RowNumber As System.Nullable(Of Long)

    Private _Type As String

    Private _DocumentName As String

    Private _UploadDocumentTo As System.Nullable(Of Char)

    Private _IsResponseImage As System.Nullable(Of Boolean)

    ''' <summary>
    ''' EntityRef holds the parent observation. Its HasLoadedOrAssignedValue stays False until the
    ''' parent is fetched or assigned, and both setters below check it.
    ''' </summary>
    Private _PI_TblMastObservation As EntityRef(Of PI_TblMastObservation)

    Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)

    ''' <summary>
    ''' Setting the EntityRef structures to Nothing resets them to their default, meaning no parent
    ''' loaded or assigned yet.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me._PI_TblMastObservation = Nothing
        Me._PI_ChecklistExecutionDetail = Nothing
    End Sub

    ''' <summary>
    ''' The database generates the identity. AutoSync.OnInsert reads it back into _ID through
    ''' Storage after an insert, which bypasses this setter and its events.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Assigning the current value is a no-op and raises no events.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")> _
    Public Property ID_PI_ChecklistExecutionDetails() As Long
        Get
            Return Me._ID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_ChecklistExecutionDetails = value) _
                        = False) Then
                ' After the detail entity is loaded or assigned, a direct key change would
                ' contradict the reference, so it throws
                ' ForeignKeyReferenceAlreadyHasValueException. Change the parent through
                ' PI_ChecklistExecutionDetail instead.
                If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_ChecklistExecutionDetails = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
            End If
        End Set
    End Property

    <Column(Storage:="_ImageName", DbType:="NVarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property ImageName() As String
        Get
            Return Me._ImageName
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally and case-sensitively, so "a.jpg" to "A.JPG" raises
            ' events, while Nothing to Nothing does not.
            If (String.Equals(Me._ImageName, value) = False) Then
                Me.SendPropertyChanging()
                Me._ImageName = value
                Me.SendPropertyChanged("ImageName")
            End If
        End Set
    End Property

    <Column(Storage:="_ObservationText", DbType:="NVarChar(2000)")> _
    Public Property ObservationText() As String
        Get
            Return Me._ObservationText
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ObservationText, value) = False) Then
                Me.SendPropertyChanging()
                Me._ObservationText = value
                Me.SendPropertyChanged("ObservationText")
            End If
        End Set
    End Property

    <Column(Storage:="_Longitude", DbType:="VarChar(30)")> _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Longitude, value) = False) Then
                Me.SendPropertyChanging()
                Me._Longitude = value
                Me.SendPropertyChanged("Longitude")
            End If
        End Set
    End Property

    <Column(Storage:="_Lattitude", DbType:="VarChar(30)")> _
    Public Property Lattitude() As String
        Get
            Return Me._Lattitude
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Lattitude, value) = False) Then
                Me.SendPropertyChanging()
                Me._Lattitude = value
                Me.SendPropertyChanged("Lattitude")
            End If
        End Set
    End Property

    <Column(Storage:="_ObserId_PI_TblMastObservation", DbType:="Int")> _
    Public Property ObserId_PI_TblMastObservation() As System.Nullable(Of Integer)
        Get
            Return Me._ObserId_PI_TblMastObservation
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal and an empty value as unequal to
            ' any number, so going from Nothing to 5 raises events.
            If (Me._ObserId_PI_TblMastObservation.Equals(value) = False) Then
                ' The same guard as the detail key: once the observation reference holds a value,
                ' this key can only change through PI_TblMastObservation.
                If Me._PI_TblMastObservation.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._ObserId_PI_TblMastObservation = value
                Me.SendPropertyChanged("ObserId_PI_TblMastObservation")
            End If
        End Set
    End Property

    <Column(Storage:="_RowNumber", DbType:="BigInt")> _
    Public Property RowNumber() As System.Nullable(Of Long)
        Get
            Return Me._RowNumber
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._RowNumber.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._RowNumber = value
                Me.SendPropertyChanged("RowNumber")
            End If
        End Set
    End Property

    <Column(Storage:="_Type", DbType:="NVarChar(10)")> _
    Public Property Type() As String
        Get
            Return Me._Type
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Type, value) = False) Then
                Me.SendPropertyChanging()
                Me._Type = value
                Me.SendPropertyChanged("Type")
            End If
        End Set
    End Property

    <Column(Storage:="_DocumentName", DbType:="VarChar(200)")> _
    Public Property DocumentName() As String
        Get
            Return Me._DocumentName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DocumentName, value) = False) Then
                Me.SendPropertyChanging()
                Me._DocumentName = value
                Me.SendPropertyChanged("DocumentName")
            End If
        End Set
    End Property

    <Column(Storage:="_UploadDocumentTo", DbType:="Char(1)")> _
    Public Property UploadDocumentTo() As System.Nullable(Of Char)
        Get
            Return Me._UploadDocumentTo
        End Get
        Set(ByVal value As System.Nullable(Of Char))
            If (Me._UploadDocumentTo.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._UploadDocumentTo = value
                Me.SendPropertyChanged("UploadDocumentTo")
            End If
        End Set
    End Property

    <Column(Storage:="_IsResponseImage", DbType:="Bit")> _
    Public Property IsResponseImage() As System.Nullable(Of Boolean)
        Get
            Return Me._IsResponseImage
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._IsResponseImage.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsResponseImage = value
                Me.SendPropertyChanged("IsResponseImage")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ThisKey links this entity's ObserId_PI_TblMastObservation to ObserId on the observation.
    ''' IsForeignKey marks this side as the child.
    ''' </summary>
    <Association(Name:="PI_TblMastObservation_PI_CheckListExecutionImage", Storage:="_PI_TblMastObservation", ThisKey:="ObserId_PI_TblMastObservation", OtherKey:="ObserId", IsForeignKey:=True)> _
    Public Property PI_TblMastObservation() As PI_TblMastObservation
        Get
            Return Me._PI_TblMastObservation.Entity
        End Get
        Set(ByVal value As PI_TblMastObservation)
            Dim previousValue As PI_TblMastObservation = Me._PI_TblMastObservation.Entity
            ' The second condition lets the first assignment through even when it equals the
            ' current Entity, for example Nothing onto an unloaded reference, so the reference
            ' becomes marked as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_TblMastObservation.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' Detach from the old parent first. Entity is cleared before Remove, so during
                ' removal this image no longer points at that parent.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMastObservation.Entity = Nothing
                    previousValue.PI_CheckListExecutionImages.Remove(Me)
                End If
                Me._PI_TblMastObservation.Entity = value
                If (Not (value) Is Nothing) Then
                    ' The key is copied into the backing field rather than through
                    ' ObserId_PI_TblMastObservation, whose loaded-reference check would throw now
                    ' that Entity is set. An observation with ObserId 7 leaves the key at 7.
                    value.PI_CheckListExecutionImages.Add(Me)
                    Me._ObserId_PI_TblMastObservation = value.ObserId
                Else
                    ' Clearing the reference also empties the nullable key, so the row's ObserId
                    ' column becomes NULL.
                    Me._ObserId_PI_TblMastObservation = CType(Nothing, Nullable(Of Integer))
                End If
                ' Only the association property name is reported. The accompanying key change
                ' raises no PropertyChanged of its own.
                Me.SendPropertyChanged("PI_TblMastObservation")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ThisKey links ID_PI_ChecklistExecutionDetails to the detail's ID.
    ''' </summary>
    <Association(Name:="PI_ChecklistExecutionDetail_PI_CheckListExecutionImage", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail
        Get
            Return Me._PI_ChecklistExecutionDetail.Entity
        End Get
        Set(ByVal value As PI_ChecklistExecutionDetail)
            Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
            ' This uses the same first-assignment rule as the observation setter.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The image is removed from the old detail's PI_CheckListExecutionImages before it
                ' is added to the new detail's collection.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistExecutionDetail.Entity = Nothing
                    previousValue.PI_CheckListExecutionImages.Remove(Me)
                End If
                Me._PI_ChecklistExecutionDetail.Entity = value
                If (Not (value) Is Nothing) Then
                    ' The new detail's ID is written straight into the key field, bypassing the
                    ' throwing guard in the scalar setter.
                    value.PI_CheckListExecutionImages.Add(Me)
                    Me._ID_PI_ChecklistExecutionDetails = value.ID
                Else
                    ' The key is a non-nullable Long, so detaching stores 0 rather than NULL, and
                    ' ID_PI_ChecklistExecutionDetails reads 0 afterwards.
                    Me._ID_PI_ChecklistExecutionDetails = CType(0, Long)
                End If
                Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' This is raised before the field is written, so a change tracker subscribed here sees the old
    ''' value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the backing delegate Visual Basic generates for the event. It
        ' is Nothing while nobody has subscribed.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' Unlike the changing notification, each call allocates new arguments carrying the
            ' specific property name.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
