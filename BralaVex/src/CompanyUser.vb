' Maps a LINQ to SQL entity whose column properties and three foreign-key references are kept
' consistent with each other and with the change tracker. Every column setter runs the same
' sequence: skip an unchanged value, call the partial Changing hook, raise PropertyChanging, write
' the field, raise PropertyChanged, then call the partial Changed hook. Each foreign-key column is
' paired with an EntityRef. The reference setter writes the key's backing field and updates the
' related object's CompanyUsers collection, while the key setter refuses to run once the reference
' is loaded or assigned. All notifications pass through SendPropertyChanging and
' SendPropertyChanged, which do nothing when no handler is attached.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CompanyUsers")> _
Partial Public Class CompanyUser
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Maps one row of dbo.CompanyUsers, linking it to a DormeVelEmployeeBasic row, a
    ''' DormeVelClientBasic row and, optionally, a WELMERIA_UI row. The shared empty-name argument
    ''' serves every changing notification.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity key filled by the database; it stays 0 on a new object until an insert is submitted
    ''' and the generated value is synced back.
    ''' </summary>
    Private _ID As Long

    Private _EmployeeId_DormeVelEmployeeBasics As Integer

    Private _ClientID_DormeVelClientBasic As Integer

    Private _ID_WELMERIA_UI As System.Nullable(Of Long)

    Private _CreatorUserID As System.Nullable(Of Integer)

    Private _CreationDate As System.Nullable(Of Date)

    ''' <summary>
    ''' EntityRef structures hold the related rows; each one's HasLoadedOrAssignedValue flag decides
    ''' whether the matching key setter may still run.
    ''' </summary>
    Private _WELMERIA_UI As EntityRef(Of WELMERIA_UI)

    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

#Region "Extensibility Method Definitions"
    Partial Private Sub OnLoaded()
    End Sub
    Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
    Partial Private Sub OnCreated()
    End Sub
    Partial Private Sub OnIDChanging(value As Long)
    End Sub
    Partial Private Sub OnIDChanged()
    End Sub
    Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanging(value As Integer)
    End Sub
    Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanged()
    End Sub
    Partial Private Sub OnClientID_DormeVelClientBasicChanging(value As Integer)
    End Sub
    Partial Private Sub OnClientID_DormeVelClientBasicChanged()
    End Sub
    Partial Private Sub OnID_WELMERIA_UIChanging(value As System.Nullable(Of Long))
    End Sub
    Partial Private Sub OnID_WELMERIA_UIChanged()
    End Sub
    Partial Private Sub OnCreatorUserIDChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCreatorUserIDChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
#End Region

    ''' <summary>
    ''' Assigning Nothing to an EntityRef field gives a default structure with no loaded or assigned
    ''' value, so the key setters stay usable until a reference is loaded or assigned. OnCreated
    ''' runs last, so a partial implementation sees the initialised references.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._WELMERIA_UI = Nothing
        Me._DormeVelEmployeeBasic = Nothing
        Me._DormeVelClientBasic = Nothing
        OnCreated
    End Sub

    ''' <summary>
    ''' AutoSync.OnInsert with IsDbGenerated means the database assigns this value and LINQ to SQL
    ''' copies it back into _ID after the row is inserted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(value As Long)
            ' The partial hook runs before any notification or write, so an implementation that
            ' throws leaves the object and its listeners untouched; an equal value skips
            ' everything, so setting 5 over 5 raises no event.
            If ((Me._ID <> value)) Then
                Me.OnIDChanging(value)
                ' PropertyChanging is raised before the write so a listener, such as the data
                ' context's change tracker, still sees the old value.
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
                Me.OnIDChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL without a nullable type: if neither this key nor DormeVelEmployeeBasic is set,
    ''' the row is inserted with 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int NOT NULL")> _
Public Property EmployeeId_DormeVelEmployeeBasics() As Integer
        Get
            Return Me._EmployeeId_DormeVelEmployeeBasics
        End Get
        Set(value As Integer)
            ' The test '(a = b) = false' checks for inequality, so the block runs only when the
            ' new key differs from the stored one.
            If ((Me._EmployeeId_DormeVelEmployeeBasics = value) _
                        = false) Then
                ' After the employee reference is loaded or assigned, the key may only change
                ' through DormeVelEmployeeBasic. The exception is thrown before anything is
                ' written.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.OnEmployeeId_DormeVelEmployeeBasicsChanging(value)
                Me.SendPropertyChanging()
                Me._EmployeeId_DormeVelEmployeeBasics = value
                Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
                Me.OnEmployeeId_DormeVelEmployeeBasicsChanged()
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int NOT NULL")> _
Public Property ClientID_DormeVelClientBasic() As Integer
        Get
            Return Me._ClientID_DormeVelClientBasic
        End Get
        Set(value As Integer)
            If ((Me._ClientID_DormeVelClientBasic = value)  _
                        = false) Then
                ' Same guard as the employee key: once DormeVelClientBasic is loaded or assigned,
                ' the client key has to change through that reference instead.
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.OnClientID_DormeVelClientBasicChanging(value)
                Me.SendPropertyChanging()
                Me._ClientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
                Me.OnClientID_DormeVelClientBasicChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so a row may exist with no WELMERIA_UI link at all.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_WELMERIA_UI", DbType:="BigInt")> _
Public Property ID_WELMERIA_UI() As System.Nullable(Of Long)
        Get
            Return Me._ID_WELMERIA_UI
        End Get
        Set(value As System.Nullable(Of Long))
            ' Nullable Equals treats two empty values as equal and an empty value as unequal to
            ' any number, so Nothing to Nothing raises nothing, while Nothing to 7 runs the full
            ' sequence.
            If (Me._ID_WELMERIA_UI.Equals(value) = false) Then
                If Me._WELMERIA_UI.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.OnID_WELMERIA_UIChanging(value)
                Me.SendPropertyChanging()
                Me._ID_WELMERIA_UI = value
                Me.SendPropertyChanged("ID_WELMERIA_UI")
                Me.OnID_WELMERIA_UIChanged()
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")> _
Public Property CreatorUserID() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserID
        End Get
        Set(value As System.Nullable(Of Integer))
            ' CreatorUserID has no association in this class, so unlike the key columns it has no
            ' reference guard.
            If (Me._CreatorUserID.Equals(value) = false) Then
                Me.OnCreatorUserIDChanging(value)
                Me.SendPropertyChanging()
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
                Me.OnCreatorUserIDChanged()
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")> _
Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(value As System.Nullable(Of Date))
            ' The constructor leaves CreationDate empty; it holds only what a caller assigns or a
            ' loaded row supplies.
            If (Me._CreationDate.Equals(value) = false) Then
                Me.OnCreationDateChanging(value)
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
                Me.OnCreationDateChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' ThisKey names the local column and OtherKey the column on WELMERIA_UI, so the reference
    ''' resolves to the WELMERIA_UI whose ID equals ID_WELMERIA_UI.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="WELMERIA_UI_CompanyUser", Storage:="_WELMERIA_UI", ThisKey:="ID_WELMERIA_UI", OtherKey:="ID", IsForeignKey:=true)> _
Public Property WELMERIA_UI() As WELMERIA_UI
        Get
            Return Me._WELMERIA_UI.Entity
        End Get
        Set(value As WELMERIA_UI)
            Dim previousValue As WELMERIA_UI = Me._WELMERIA_UI.Entity
            ' The block also runs when the values match but nothing is loaded or assigned yet. On
            ' a new object, assigning Nothing finds previousValue Nothing and Equals True, yet the
            ' flag is False. The key is therefore cleared and the reference becomes assigned,
            ' after which ID_WELMERIA_UI can no longer be set directly.
            If ((Object.Equals(previousValue, value) _
                        = false)  _
                        OrElse (Me._WELMERIA_UI.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before Remove. If removal leads back into this setter
                ' with Nothing, the old and new values already match with the flag set, so that
                ' call returns at once.
                If (Not (previousValue) Is Nothing) Then
                    Me._WELMERIA_UI.Entity = Nothing
                    previousValue.CompanyUsers.Remove(Me)
                End If
                Me._WELMERIA_UI.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding this object to the other side's collection keeps both ends of the
                    ' relationship in step before the key is copied.
                    value.CompanyUsers.Add(Me)
                    ' Written to the backing field because the ID_WELMERIA_UI setter would
                    ' throw once the reference holds a value.
                    Me._ID_WELMERIA_UI = value.ID
                Else
                    ' Clearing the reference also clears the key, so the row is saved with NULL in
                    ' ID_WELMERIA_UI.
                    Me._ID_WELMERIA_UI = CType(Nothing, System.Nullable(Of Long))
                End If
                Me.SendPropertyChanged("WELMERIA_UI")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resolves to the DormeVelEmployeeBasic whose EmployeeId equals
    ''' EmployeeId_DormeVelEmployeeBasics; the setter follows the same steps as WELMERIA_UI.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_CompanyUser", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)> _
Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(value As DormeVelEmployeeBasic)
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) _
                        = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.CompanyUsers.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.CompanyUsers.Add(Me)
                    Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
                Else
                    ' The key is an Integer, so Nothing stores 0 rather than an empty value.
                    Me._EmployeeId_DormeVelEmployeeBasics = Nothing
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resolves to the DormeVelClientBasic whose ClientID equals ClientID_DormeVelClientBasic,
    ''' using the same steps as the other references.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_CompanyUser", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)> _
Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(value As DormeVelClientBasic)
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value)  _
                        = false)  _
                        OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.CompanyUsers.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.CompanyUsers.Add(Me)
                    Me._ClientID_DormeVelClientBasic = value.ClientID
                Else
                    ' As with the employee key, Nothing becomes 0 because the field is an Integer.
                    Me._ClientID_DormeVelClientBasic = Nothing
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Passes the shared empty-name argument, so listeners learn that the object is about to change
    ''' but not which property; nothing is raised when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Creates a new argument on each call, carrying the property name supplied by the setter.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
