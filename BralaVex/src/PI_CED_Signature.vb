' Maps one row of the dbo.PI_CED_Signatures table for LINQ to SQL. The row holds a signature's
' name, file name, image type and audit fields, plus keys to a checklist execution, an optional
' checklist execution detail and an optional BPM activities execution. Each column setter acts
' only when the value really changes: it raises PropertyChanging before writing and
' PropertyChanged after, which is how a DataContext notices edits. The two association properties
' keep both sides linked by moving this object between the parents' PI_CED_Signatures collections
' and copying the parent's ID into the matching key field. Once a parent object has been loaded or
' assigned, the matching raw key property refuses any different value.
Imports System
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_CED_Signatures")> _
Public Class PI_CED_Signature
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' One shared instance with an empty property name serves every object and every changing
    ''' notification, so listeners learn only that something is about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long
    Private _ID_PI_ChecklistExecution As Long
    Private _ID_PI_ChecklistExecutionDetails As Nullable(Of Long)
    Private _Name As String
    Private _SignFileName As String
    Private _ImageType As String
    Private _CreatorUserId As Nullable(Of Integer)
    Private _CreationDate As Nullable(Of Date)
    Private _ModifierUserId As Nullable(Of Integer)
    Private _ModifiedDate As Nullable(Of Date)
    Private _ID_PI_BPMActivitiesExecution As Nullable(Of Long)

    ''' <summary>
    ''' These wrappers hold the parent objects; the constructor creates them so that Entity and
    ''' HasLoadedOrAssignedValue can be read before any parent is set.
    ''' </summary>
    Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
    Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)

    Public Sub New()
        Me._PI_ChecklistExecution = New EntityRef(Of PI_ChecklistExecution)
        Me._PI_ChecklistExecutionDetail = New EntityRef(Of PI_ChecklistExecutionDetail)

    End Sub

    ''' <summary>
    ''' The database identity generates this key, and AutoSync OnInsert reads the new value back
    ''' after insert, replacing whatever was set before submitting.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' "(a = b) = False" means "not equal"; writing the same value raises no events, so it
            ' does not mark the entity as changed.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")> _
    Public Property ID_PI_ChecklistExecution() As Long
        Get
            Return Me._ID_PI_ChecklistExecution
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_ChecklistExecution = value) _
                        = False) Then
                ' While a parent object is loaded or assigned, any different key throws, so the
                ' key can only change through the PI_ChecklistExecution property and cannot come
                ' to disagree with the referenced object.
                If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_ChecklistExecution = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecution")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt")> _
    Public Property ID_PI_ChecklistExecutionDetails() As Nullable(Of Long)
        Get
            Return Me._ID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal value As Nullable(Of Long))
            ' Nullable Equals treats two Nothing values as equal and Nothing against a number as
            ' unequal, so clearing a set key counts as a change and still passes through the
            ' reference check below.
            If Me._ID_PI_ChecklistExecutionDetails.Equals(value) = False Then
                If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_ChecklistExecutionDetails = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
            End If
        End Set
    End Property

    <Column(Storage:="_Name", DbType:="VarChar(200)")> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals compares ordinally and case-sensitively and treats Nothing
            ' and an empty string as different, so switching between them raises events.
            If (String.Equals(Me._Name, value) = False) Then
                Me.SendPropertyChanging()
                Me._Name = value
                Me.SendPropertyChanged("Name")
            End If
        End Set
    End Property

    <Column(Storage:="_SignFileName", DbType:="VarChar(50)")> _
    Public Property SignFileName() As String
        Get
            Return Me._SignFileName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SignFileName, value) = False) Then
                Me.SendPropertyChanging()
                Me._SignFileName = value
                Me.SendPropertyChanged("SignFileName")
            End If
        End Set
    End Property

    <Column(Storage:="_ImageType", DbType:="Char(3)")> _
    Public Property ImageType() As String
        Get
            Return Me._ImageType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ImageType, value) = False) Then
                Me.SendPropertyChanging()
                Me._ImageType = value
                Me.SendPropertyChanged("ImageType")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserId", DbType:="Int")> _
    Public Property CreatorUserId() As Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If Me._CreatorUserId.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._CreationDate.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifierUserId", DbType:="Int")> _
    Public Property ModifierUserId() As Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If Me._ModifierUserId.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._ModifiedDate.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    ''' <summary>
    ''' No association or reference wrapper backs this key, so, unlike the other two keys, it can be
    ''' changed at any time without a reference check.
    ''' </summary>
    <Column(Storage:="_ID_PI_BPMActivitiesExecution", DbType:="BigInt")> _
    Public Property ID_PI_BPMActivitiesExecution() As Nullable(Of Long)
        Get
            Return Me._ID_PI_BPMActivitiesExecution
        End Get
        Set(ByVal value As Nullable(Of Long))
            If Me._ID_PI_BPMActivitiesExecution.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._ID_PI_BPMActivitiesExecution = value
                Me.SendPropertyChanged("ID_PI_BPMActivitiesExecution")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this side as the child: ThisKey ID_PI_ChecklistExecution holds the
    ''' parent's ID.
    ''' </summary>
    <Association(Name:="PI_ChecklistExecution_PI_CED_Signature", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_ChecklistExecution() As PI_ChecklistExecution

        Get
            Return Me._PI_ChecklistExecution.Entity
        End Get
        Set(ByVal value As PI_ChecklistExecution)
            Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
            ' The OrElse lets the first assignment run even when the new value equals the current
            ' Nothing, so assigning Nothing to a never-set reference still marks it as assigned
            ' and updates the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' Entity is cleared before Remove, so any call back into this setter during the
                ' removal finds no previous parent and does not try to detach it twice.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistExecution.Entity = Nothing
                    previousValue.PI_CED_Signatures.Remove(Me)
                End If
                ' Example: moving from parent A to parent B with ID 42 removes this object from
                ' A's collection, adds it to B's, sets the key field to 42 and raises one pair of
                ' events.
                Me._PI_ChecklistExecution.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_CED_Signatures.Add(Me)
                    ' The key field is written directly because the ID_PI_ChecklistExecution
                    ' setter would now throw, since the reference holds an assigned value.
                    Me._ID_PI_ChecklistExecution = value.ID
                Else
                    ' The key is not nullable, so clearing the parent sets it to 0 rather than
                    ' Nothing.
                    Me._ID_PI_ChecklistExecution = CType(Nothing, Long)
                End If
                Me.SendPropertyChanged("PI_ChecklistExecution")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like the PI_ChecklistExecution association, but over the nullable
    ''' ID_PI_ChecklistExecutionDetails key.
    ''' </summary>
    <Association(Name:="PI_ChecklistExecutionDetail_PI_CED_Signature", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail

        Get
            Return Me._PI_ChecklistExecutionDetail.Entity
        End Get
        Set(ByVal value As PI_ChecklistExecutionDetail)
            Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistExecutionDetail.Entity = Nothing
                    previousValue.PI_CED_Signatures.Remove(Me)
                End If
                Me._PI_ChecklistExecutionDetail.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_CED_Signatures.Add(Me)
                    ' The assigned ID lands in the nullable field, bypassing its setter's
                    ' reference check for the same reason as the checklist execution key.
                    Me._ID_PI_ChecklistExecutionDetails = value.ID
                Else
                    ' Because this key is nullable, clearing the parent stores Nothing, which
                    ' matches the nullable BigInt column.
                    Me._ID_PI_ChecklistExecutionDetails = CType(Nothing, Nullable(Of Long))
                End If
                ' The event names the association, not the key, so listeners watching
                ' ID_PI_ChecklistExecutionDetails get no notification when the key changes this
                ' way.
                Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised once before each real change, with the shared empty-named args; subclasses may
    ''' override it to add their own handling.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If PropertyChangingEvent IsNot Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object is built on each call so the listener gets the exact property name passed
    ''' by the setter.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
