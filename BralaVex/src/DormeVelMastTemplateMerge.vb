' Maps dbo.DormeVelMastTemplateMerge rows to tracked objects that hold a description, creator and
' modifier user IDs with their dates, and the child DormeVelMastTemplateMergeDetail rows joined on
' MergeId. Each setter compares the old and new values first, and only on a difference raises
' PropertyChanging, writes the field and raises PropertyChanged with the property's name. The
' details set is built once in the constructor with callbacks. Adding a detail to it sets that
' detail's DormeVelMastTemplateMerge to this object, and removing a detail clears that link. The
' detail's own setter then copies MergeId across.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

''' <summary>
''' Merged report template; one row per merge, with its sub-template rows held in
''' DormeVelMastTemplateMergeDetails. MergeId is assigned by the database.
''' </summary>
<Table(Name:="dbo.DormeVelMastTemplateMerge")> _
Public Class DormeVelMastTemplateMerge
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Shared by all instances. The empty name tells listeners only that some property is about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _MergeId As Integer

    Private _Template_Desc As String

    Private _CreatorUserId As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _DormeVelMastTemplateMergeDetails As EntitySet(Of DormeVelMastTemplateMergeDetail)

    Public Sub New()
        MyBase.New()
        ' The set must exist before any detail is linked, because the detail's association setter
        ' calls Add and Remove on it directly.
        Me._DormeVelMastTemplateMergeDetails = New EntitySet(Of DormeVelMastTemplateMergeDetail)(AddressOf Me.attach_DormeVelMastTemplateMergeDetails, AddressOf Me.detach_DormeVelMastTemplateMergeDetails)
    End Sub

    ''' <summary>
    ''' Details join on this key. It stays 0 on a new object until insert, when AutoSync.OnInsert
    ''' reads the identity back.
    ''' </summary>
    <Column(Storage:="_MergeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property MergeId() As Integer
        Get
            Return Me._MergeId
        End Get
        Set(value As Integer)
            If ((Me._MergeId = value) = False) Then
                Me.SendPropertyChanging()
                Me._MergeId = value
                Me.SendPropertyChanged("MergeId")
            End If
        End Set
    End Property

    <Column(Storage:="_Template_Desc", DbType:="VarChar(100)")> _
    Public Property Template_Desc() As String
        Get
            Return Me._Template_Desc
        End Get
        Set(value As String)
            If (String.Equals(Me._Template_Desc, value) = False) Then
                Me.SendPropertyChanging()
                Me._Template_Desc = value
                Me.SendPropertyChanged("Template_Desc")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserId", DbType:="Int")> _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal, so setting Nothing over Nothing
            ' raises no events, while Nothing against a number counts as a change.
            If (Me._CreatorUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifierUserId", DbType:="Int")> _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._ModifierUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastTemplateMerge_DormeVelMastTemplateMergeDetail", Storage:="_DormeVelMastTemplateMergeDetails", ThisKey:="MergeId", OtherKey:="MergeId")> _
    Public Property DormeVelMastTemplateMergeDetails() As EntitySet(Of DormeVelMastTemplateMergeDetail)
        Get
            Return Me._DormeVelMastTemplateMergeDetails
        End Get
        Set(value As EntitySet(Of DormeVelMastTemplateMergeDetail))
            ' Assign refills the one set created in the constructor rather than swapping the
            ' field, which keeps the attach and detach callbacks wired.
            Me._DormeVelMastTemplateMergeDetails.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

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

    ''' <summary>
    ''' Raises this object's changing event, then points the detail back here, which in the detail's
    ''' setter also copies this MergeId into the detail's key. When the detail's setter itself
    ''' called Add, this second assignment finds the same parent already set and returns without
    ''' doing anything.
    ''' </summary>
    Private Sub attach_DormeVelMastTemplateMergeDetails(entity As DormeVelMastTemplateMergeDetail)
        Me.SendPropertyChanging()
        entity.DormeVelMastTemplateMerge = Me
    End Sub

    Private Sub detach_DormeVelMastTemplateMergeDetails(entity As DormeVelMastTemplateMergeDetail)
        ' Clearing the back-reference sets the detail's MergeId to 0, the Integer value of
        ' Nothing.
        Me.SendPropertyChanging()
        entity.DormeVelMastTemplateMerge = Nothing
    End Sub
End Class
