' Maps rows of dbo.ConditionalBookMark to LINQ to SQL objects holding bookmark and condition
' texts, a result, audit users and dates, and the owning DormeVelRelatorioTemplate. The owner is
' held twice: as the integer key and as an EntityRef. The reference setter writes both and moves
' the object between the templates' ConditionalBookMarks collections, while the key setter accepts
' a new value only before a reference is loaded or assigned. Every write runs
' SendPropertyChanging, then the field update, then SendPropertyChanged, and scalar setters do
' nothing for an equal value.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

''' <summary>
''' Maps one conditional bookmark of a report template. Its one foreign key is tied to the
''' DormeVelRelatorioTemplate reference.
''' </summary>
<Table(Name:="dbo.ConditionalBookMark")> _
Public Class ConditionalBookMark
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Shared by every instance and passed with each PropertyChanging event; its empty property
    ''' name tells listeners only that this object is about to change, not which member.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _RelatorioTemplateId_DormeVelRelatorioTemplate As Integer

    Private _BookMark As String

    Private _Conditon As String

    Private _Result As String

    Private _CreatedUser As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    Private _ModifiedUser As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _ConditionalBookMark As String

    Private _CompareText As String

    Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)

    Public Sub New()
        MyBase.New()
        ' The default EntityRef reports HasLoadedOrAssignedValue False, so the key property stays
        ' writable until a template is read or assigned.
        Me._DormeVelRelatorioTemplate = CType(Nothing, EntityRef(Of DormeVelRelatorioTemplate))
    End Sub

    ''' <summary>
    ''' IsDbGenerated leaves ID out of the INSERT, and AutoSync.OnInsert copies the new identity
    ''' back into _ID, so anything set here beforehand is overwritten. When loading rows, LINQ to
    ''' SQL fills the Storage field directly, so setters run only for assignments in code.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int NOT NULL")> _
    Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As Integer
        Get
            Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
        End Get
        Set(ByVal value As Integer)
            If ((Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value) = False) Then
                ' After the template is loaded or assigned, a direct key change throws; assign
                ' DormeVelRelatorioTemplate instead so key and reference match. Writing back the
                ' current value passes the equality test and does not throw.
                If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
                Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
            End If
        End Set
    End Property

    <Column(Storage:="_BookMark", DbType:="NVarChar(200)")> _
    Public Property BookMark() As String
        Get
            Return Me._BookMark
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' Nothing over Nothing raises no events while "Abc" over "abc" counts as a change.
            If (String.Equals(Me._BookMark, value) = False) Then
                Me.SendPropertyChanging()
                Me._BookMark = value
                Me.SendPropertyChanged("BookMark")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No Name is given, so the column name is taken from the property; renaming the property
    ''' changes the column it maps to.
    ''' </summary>
    <Column(Storage:="_Conditon", DbType:="NVarChar(100)")> _
    Public Property Conditon() As String
        Get
            Return Me._Conditon
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Conditon, value) = False) Then
                Me.SendPropertyChanging()
                Me._Conditon = value
                Me.SendPropertyChanged("Conditon")
            End If
        End Set
    End Property

    <Column(Storage:="_Result", DbType:="NVarChar(2000)")> _
    Public Property Result() As String
        Get
            Return Me._Result
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Result, value) = False) Then
                Me.SendPropertyChanging()
                Me._Result = value
                Me.SendPropertyChanged("Result")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUser", DbType:="Int")> _
    Public Property CreatedUser() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUser
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals counts two empty values as equal and an empty value against 5 as
            ' different, so clearing an already empty user raises nothing, but going from 5 to
            ' Nothing does.
            If (Me._CreatedUser.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUser = value
                Me.SendPropertyChanged("CreatedUser")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class fills the audit columns; whoever creates or edits the row must set
    ''' them.
    ''' </summary>
    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUser", DbType:="Int")> _
    Public Property ModifiedUser() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUser
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUser.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUser = value
                Me.SendPropertyChanged("ModifiedUser")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Name:="ConditionalBookMark", Storage:="_ConditionalBookMark", DbType:="NVarChar(100)")> _
    Public Property ConditionalBookMark() As String
        Get
            Return Me._ConditionalBookMark
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ConditionalBookMark, value) = False) Then
                Me.SendPropertyChanging()
                Me._ConditionalBookMark = value
                Me.SendPropertyChanged("ConditionalBookMark")
            End If
        End Set
    End Property

    <Column(Storage:="_CompareText", DbType:="NVarChar(500)")> _
    Public Property CompareText() As String
        Get
            Return Me._CompareText
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CompareText, value) = False) Then
                Me.SendPropertyChanging()
                Me._CompareText = value
                Me.SendPropertyChanged("CompareText")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelRelatorioTemplate_ConditionalBookMark", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=True)> _
    Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
        Get
            Return Me._DormeVelRelatorioTemplate.Entity
        End Get
        Set(ByVal value As DormeVelRelatorioTemplate)
            Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
            ' Runs on a real change, or on the first assignment of any value, even the same one or
            ' Nothing, so that first write marks the reference assigned and fixes the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before Remove(Me). If the collection calls back into
                ' this setter with Nothing, the call finds Nothing already assigned, fails the
                ' guard and returns instead of looping.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelRelatorioTemplate.Entity = Nothing
                    previousValue.ConditionalBookMarks.Remove(Me)
                End If
                Me._DormeVelRelatorioTemplate.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Any call back from Add(Me) with the same template likewise stops at the
                    ' guard, since previousValue now equals value and the reference is assigned.
                    value.ConditionalBookMarks.Add(Me)
                    ' Written to the field, not the key property, whose setter would throw now
                    ' that the reference holds a value. Assigning a template with
                    ' RelatorioTemplateId 7 moves this bookmark into that template's collection
                    ' and sets the key to 7.
                    Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
                Else
                    ' Clearing the template leaves the key at 0, the Integer default.
                    Me._RelatorioTemplateId_DormeVelRelatorioTemplate = CType(Nothing, Integer)
                End If
                ' This one changing/changed pair also covers the key; no event names
                ' RelatorioTemplateId_DormeVelRelatorioTemplate here.
                Me.SendPropertyChanged("DormeVelRelatorioTemplate")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised before the field is written, so a listener can still read the old value; LINQ to
    ''' SQL's change tracking relies on this to keep original values.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike PropertyChanging, each call builds a fresh args object carrying the changed
    ''' property's name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
