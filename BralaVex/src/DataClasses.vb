' Maps three database tables to LINQ to SQL entity classes, each keeping one field per column and
' exposing it through a property whose column attribute names that field as storage. Every setter
' follows one sequence: compare the new value with the field, and if it differs raise
' PropertyChanging, store the value, then raise PropertyChanged with the property name. Change
' tracking can rely on that order, because the "changing" notice always comes before the field is
' altered. The two classes with child rows hold an EntitySet per association, built in the
' constructor with attach and detach callbacks. Those callbacks set each child's back-reference
' whenever a child is added to or removed from the set.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

''' <summary>
''' Entity for dbo.PI_UserGroup, which is the parent side of two one-to-many associations, to
''' PI_BPMDefinition and DormeVelEmployeeBasic rows through their ID_PI_UserGroup keys.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_UserGroup")>  _
Public Class PI_UserGroup
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared, read-only-in-practice argument object with an empty property name serves every
    ''' PropertyChanging raise from every instance, so listeners learn that the object is about to
    ''' change but not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Because the column attribute names this field as Storage, LINQ to SQL reads and writes it
    ''' directly when materializing rows, bypassing the setter and its notifications.
    ''' </summary>
    Private _ID As Long
    
    Private _Description As String
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Both EntitySet fields are created in the constructor and never reassigned, so they are not
    ''' Nothing on any constructed instance.
    ''' </summary>
    Private _PI_BPMDefinitions As EntitySet(Of PI_BPMDefinition)
    
    Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033: Interface methods should be callable by child types")>  _
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033: Interface methods should be callable by child types")>  _
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Public Sub New()
        MyBase.New
        ' The two delegates passed here are what the set calls when an entity is added or removed,
        ' which keeps each child's PI_UserGroup reference matched with its membership in this
        ' collection.
        Me._PI_BPMDefinitions = New EntitySet(Of PI_BPMDefinition)(AddressOf Me.attach_PI_BPMDefinitions, AddressOf Me.detach_PI_BPMDefinitions)
        Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
    End Sub
    
    ''' <summary>
    ''' The key is an identity column that the database fills in. AutoSync.OnInsert copies the
    ''' generated value back into _ID after the insert, so a new object reads 0 until its changes
    ''' are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Notifications fire only on a real change. For example, setting ID to 5 when it
            ' already holds 5 raises neither event.
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column is declared non-null with up to 100 characters. The setter checks neither limit,
    ''' so a value outside them is only met by the database when changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' The shared String.Equals accepts Nothing on either side, with Nothing equal to
            ' Nothing. It compares ordinally, so changing "abc" to "ABC" counts as a change and
            ' raises both events.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            ' Nullable equality treats two empty values as equal but an empty value and 0 as
            ' different, so setting 0 on a null field raises both events.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The association links this row's ID to each child's ID_PI_UserGroup, and the collection is
    ''' read from and written to the _PI_BPMDefinitions field.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_UserGroup_PI_BPMDefinition", Storage:="_PI_BPMDefinitions", ThisKey:="ID", OtherKey:="ID_PI_UserGroup")>  _
    Public Property PI_BPMDefinitions() As EntitySet(Of PI_BPMDefinition)
        Get
            Return Me._PI_BPMDefinitions
        End Get
        Set
            ' Assign replaces the set's contents with the given entities but keeps the same
            ' EntitySet instance. Entities leaving or entering the set pass through
            ' detach_PI_BPMDefinitions or attach_PI_BPMDefinitions.
            Me._PI_BPMDefinitions.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_UserGroup_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="ID", OtherKey:="ID_PI_UserGroup")>  _
    Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
        Get
            Return Me._DormeVelEmployeeBasics
        End Get
        Set
            Me._DormeVelEmployeeBasics.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' PropertyChangingEvent is the hidden delegate field behind the event, so the check skips the
    ''' raise when nothing is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the changing notice, each call allocates fresh arguments carrying the given name, so
    ''' subscribers can tell which property changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' A change of membership is reported as a change to this group before the child's
    ''' back-reference is pointed here, so the two sides of the relationship agree.
    ''' </summary>
    Private Sub attach_PI_BPMDefinitions(ByVal entity As PI_BPMDefinition)
        Me.SendPropertyChanging
        entity.PI_UserGroup = Me
    End Sub
    
    ''' <summary>
    ''' Clearing the back-reference to Nothing is the counterpart of the attach step and runs when
    ''' an entity leaves the set.
    ''' </summary>
    Private Sub detach_PI_BPMDefinitions(ByVal entity As PI_BPMDefinition)
        Me.SendPropertyChanging
        entity.PI_UserGroup = Nothing
    End Sub
    
    ''' <summary>
    ''' Same handshake as the PI_BPMDefinitions callbacks, applied to DormeVelEmployeeBasic
    ''' children.
    ''' </summary>
    Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.PI_UserGroup = Me
    End Sub
    
    ''' <summary>
    ''' Leaves the removed employee record with no PI_UserGroup reference.
    ''' </summary>
    Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.PI_UserGroup = Nothing
    End Sub
End Class

''' <summary>
''' Entity for dbo.RepeatQuestionsGroup, the parent of PI_ChecklistExecutionDetail rows through
''' their ID_RepeatQuestionsGroup keys. Its property names use a capital "ID" suffix, such as
''' CreatorUserID, so code shared with PI_UserGroup must match names exactly.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.RepeatQuestionsGroup")>  _
Public Class RepeatQuestionsGroup
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    ''' <summary>
    ''' Unlike PI_UserGroup, this Description column may be null and holds up to 500 characters.
    ''' </summary>
    Private _Description As String
    
    Private _CreatorUserID As System.Nullable(Of Integer)
    
    Private _ModifierUserID As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033: Interface methods should be callable by child types")>  _
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033: Interface methods should be callable by child types")>  _
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Public Sub New()
        MyBase.New
        ' Wires the single child collection to the attach and detach callbacks at the end of the
        ' class, so adding a detail row to it sets that row's RepeatQuestionsGroup.
        Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
    End Sub
    
    ''' <summary>
    ''' The database generates this identity key and it is read back on insert, so a new group's ID
    ''' is 0 until submission.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(500)")>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' The ordinal comparison counts Nothing and an empty string as different values, so
            ' switching between them raises both events.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")>  _
    Public Property CreatorUserID() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserID
        End Get
        Set
            ' Nullable equality decides whether to notify. Going from an empty value to 7
            ' notifies, and a second assignment of 7 does not.
            If (Me._CreatorUserID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
    Public Property ModifierUserID() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserID
        End Get
        Set
            If (Me._ModifierUserID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserID = value
                Me.SendPropertyChanged("ModifierUserID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Rows are joined from this group's ID to each detail's ID_RepeatQuestionsGroup.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="RepeatQuestionsGroup_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_RepeatQuestionsGroup")>  _
    Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
        Get
            Return Me._PI_ChecklistExecutionDetails
        End Get
        Set
            ' Assign keeps the existing EntitySet and runs the attach or detach callback for each
            ' entity whose membership changes.
            Me._PI_ChecklistExecutionDetails.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' The shared empty-name arguments are reused here, as in the other classes, to avoid an
    ''' allocation on every setter call.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Only raises when at least one handler is attached, and then builds arguments holding the
        ' changed property's name.
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Raises this group's changing notice, then points the detail's RepeatQuestionsGroup at this
    ''' instance.
    ''' </summary>
    Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging
        entity.RepeatQuestionsGroup = Me
    End Sub
    
    ''' <summary>
    ''' Sets the removed detail's RepeatQuestionsGroup to Nothing so it no longer refers to this
    ''' group.
    ''' </summary>
    Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging
        entity.RepeatQuestionsGroup = Nothing
    End Sub
End Class

''' <summary>
''' Entity for dbo.TM_Status. It has no associations, so the constructor creates no collections. Its
''' audit user columns are BigInt and exposed as Nullable(Of Long), whereas the other two classes
''' use Int and Nullable(Of Integer).
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.TM_Status")>  _
Public Class TM_Status
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _Description As String
    
    ''' <summary>
    ''' The names differ from the other classes (CreateUserId and ModifiedUserId), so mapping code
    ''' written for them does not carry over by name.
    ''' </summary>
    Private _CreateUserId As System.Nullable(Of Long)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Long)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033: Interface methods should be callable by child types")>  _
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033: Interface methods should be callable by child types")>  _
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' An identity primary key filled in by the database and copied back after insert, as in the
    ''' other two entities.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This column may be null and holds up to 50 characters, and the setter enforces neither the
    ''' nullness nor the length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(50)")>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateUserId", DbType:="BigInt")>  _
    Public Property CreateUserId() As System.Nullable(Of Long)
        Get
            Return Me._CreateUserId
        End Get
        Set
            ' Comparing the Nullable(Of Long) values means that 5 and 5L stored earlier count as
            ' equal, while an empty value and 0 do not.
            If (Me._CreateUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreateUserId = value
                Me.SendPropertyChanged("CreateUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="BigInt")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Long)
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If (Me._ModifiedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' With no subscribers the raise is skipped, so plain in-memory use of a status object costs
    ''' only the comparison in each setter.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Subscribers receive the exact property name passed by the setter, such as "ModifiedDate".
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
