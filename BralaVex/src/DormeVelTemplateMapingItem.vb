' Maps one row of a database table to an object whose column values are kept in private fields and
' changed only through property setters. Each setter compares the new value with the stored one
' and does nothing when they match. When they differ, it raises PropertyChanging, stores the value
' and raises PropertyChanged with the property's name. The parent template is held in an EntityRef
' tied to the RelatorioTemplateId key. The key setter and the reference setter guard each other,
' so the key and the reference stay consistent.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Data.Linq

''' <summary>
''' Maps one row of dbo.DormeVelTemplateMapingItem. The mapper sees edits through the two change
''' events below, so code outside this class should set values only through the properties.
''' </summary>
<Table(name:="dbo.DormeVelTemplateMapingItem")>
Public Class DormeVelTemplateMapingItem
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    #Region "Private Fields"
    ''' <summary>
    ''' Identity key that the database assigns; a new object holds 0 until the row is inserted.
    ''' </summary>
    Private _TemplateItemId As Int32
    Private _RelatorioTemplateId As Int32
    Private _ControlName As String
    Private _ControlType As String
    Private _ViewName As String
    Private _FieldName As String
    Private _FreeText As String

    ''' <summary>
    ''' Holds the parent template. HasLoadedOrAssignedValue becomes true once the parent is loaded
    ''' or assigned, and both the key setter and the reference setter check it.
    ''' </summary>
    Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate) = New EntityRef(Of DormeVelRelatorioTemplate)
    #End Region


    Public Sub New()
        MyBase.New()


    End Sub

    #Region "Public Properties"

    ''' <summary>
    ''' AutoSync.OnInsert reads the database-generated value back into this property after an
    ''' insert.
    ''' </summary>
    <Column(Storage:="_TemplateItemId", DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)> _
    Public Property TemplateItemId() As Int32
        Get
            Return Me._TemplateItemId
        End Get
        Set(ByVal value As Int32)
            ' Setting the same number again raises no events, so change tracking is not told of an
            ' edit.
            If ((Me._TemplateItemId = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._TemplateItemId = value
                Me.SendPropertyChanged("TemplateItemId")
            End If
        End Set
    End Property

    <Column(Storage:="_RelatorioTemplateId", DbType:="Int NOT NULL")> _
    Public Property RelatorioTemplateId() As Int32
        Get
            Return Me._RelatorioTemplateId
        End Get
        Set(ByVal value As Int32)
            If ((Me._RelatorioTemplateId = value) _
                = False) Then
                ' Once the parent is loaded or assigned, the key may change only through
                ' DormeVelRelatorioTemplate. Changing it here would let the key and the
                ' reference disagree.
                If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RelatorioTemplateId = value
                Me.SendPropertyChanged("RelatorioTemplateId")
            End If
        End Set
    End Property

    <Column(Storage:="_ControlName", DbType:="VarChar(255)")> _
    Public Property ControlName() As String
        Get
            Return Me._ControlName
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side. Two Nothing values count as
            ' equal, but Nothing and an empty string differ, so changing Nothing to "" raises both
            ' events. The comparison is case-sensitive, so "abc" to "ABC" counts as a change.
            If (String.Equals(Me._ControlName, value) = False) Then
                Me.SendPropertyChanging()
                Me._ControlName = value
                Me.SendPropertyChanged("ControlName")
            End If
        End Set
    End Property

    <Column(Storage:="_ControlType", DbType:="VarChar(255)")> _
    Public Property ControlType() As String
        Get
            Return Me._ControlType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ControlType, value) = False) Then
                Me.SendPropertyChanging()
                Me._ControlType = value
                Me.SendPropertyChanged("ControlType")
            End If
        End Set
    End Property

    <Column(Storage:="_ViewName", DbType:="VarChar(255)")> _
    Public Property ViewName() As String
        Get
            Return Me._ViewName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ViewName, value) = False) Then
                Me.SendPropertyChanging()
                Me._ViewName = value
                Me.SendPropertyChanged("ViewName")
            End If
        End Set
    End Property

    <Column(Storage:="_FieldName", DbType:="VarChar(255)")> _
    Public Property FieldName() As String
        Get
            Return Me._FieldName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FieldName, value) = False) Then
                Me.SendPropertyChanging()
                Me._FieldName = value
                Me.SendPropertyChanged("FieldName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column name is bracketed because FREETEXT is a reserved word in SQL Server.
    ''' </summary>
    <Column(Storage:="_FreeText", DbType:="VarChar(255)",Name:="[FreeText]")> _
    Public Property FreeText() As String
        Get
            Return Me._FreeText
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FreeText, value) = False) Then
                Me.SendPropertyChanging()
                Me._FreeText = value
                Me.SendPropertyChanged("FreeText")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this side as the one holding the key. This object's RelatorioTemplateId
    ''' is matched against the parent's RelatorioTemplateId.
    ''' </summary>
    <Association(name:="DormeVelRelatorioTemplate_DormeVelTemplateMapingItem", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId", OtherKey:="RelatorioTemplateId", IsForeignKey:=True)> _
    Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
        Get
            Return Me._DormeVelRelatorioTemplate.Entity
        End Get
        Set(ByVal value As DormeVelRelatorioTemplate)
            Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
            ' The setter also runs when nothing was ever loaded or assigned. Then even assigning
            ' Nothing marks the reference as assigned and sets the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removal from the old parent's collection. If
                    ' that removal sets this property again, the re-entry sees no previous parent
                    ' and detaches nothing further.
                    Me._DormeVelRelatorioTemplate.Entity = Nothing
                    previousValue.DormeVelTemplateMapingItems.Remove(Me)
                End If
                Me._DormeVelRelatorioTemplate.Entity = value
                If (Not (value) Is Nothing) Then
                    value.DormeVelTemplateMapingItems.Add(Me)
                    ' The key is written to the field directly. The RelatorioTemplateId setter
                    ' would throw here, because the reference now holds an assigned value. For
                    ' example, a parent with key 7 leaves this key at 7.
                    Me._RelatorioTemplateId = value.RelatorioTemplateId
                Else
                    ' Nothing converts to 0 for Int32, so detaching from the parent leaves a key
                    ' of 0.
                    Me._RelatorioTemplateId = Nothing
                End If
                Me.SendPropertyChanged("DormeVelRelatorioTemplate")
            End If
        End Set
    End Property


    #End Region

    #Region "Notify Property Changed"

    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' One shared instance with an empty name is reused for every changing event, so listeners are
    ''' not told which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the changing event, each call builds new arguments that carry the changed property's
    ''' name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub


    #End Region
End Class
