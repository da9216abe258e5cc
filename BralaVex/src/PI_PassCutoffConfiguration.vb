' Maps a LINQ to SQL entity that sits between one parent PI_TblMasterServiceType, linked through
' Id_Product, and four child collections whose ID_PI_PassCutoffConfiguration column points back at
' this row's ID. Column setters follow one sequence: skip an unchanged value, call the partial
' Changing hook, raise PropertyChanging, write the field, raise PropertyChanged, then call the
' partial Changed hook. The constructor wires each child EntitySet to an attach method and a
' detach method, so adding or removing a child sets or clears that child's
' PI_PassCutoffConfiguration reference. The parent reference and Id_Product guard each other: the
' reference setter writes the key field directly, and the key setter throws once the reference is
' loaded or assigned.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.CompilerServices


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_PassCutoffConfiguration")> _
Partial Public Class PI_PassCutoffConfiguration
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One argument object is shared by every instance, because PropertyChanging in this class
    ''' never carries a property name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity key; a new object holds 0 until an insert is submitted and the generated value is
    ''' copied back.
    ''' </summary>
    Private _ID As Long

    ''' <summary>
    ''' Mapped as NVarChar(100) NOT NULL with CanBeNull false; the constructor does not set it, so a
    ''' new object holds Nothing until a description is assigned.
    ''' </summary>
    Private _Description As String

    Private _NegativeResponseCount As Integer

    Private _MinScore As Integer

    Private _CreatorUserId As Integer

    ''' <summary>
    ''' Date is a value type, so a new object holds the default Date until CreationDate is assigned.
    ''' </summary>
    Private _CreationDate As Date

    Private _ModifierUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable Char mapped to Char(1), so the value is either empty or exactly one character.
    ''' </summary>
    Private _Result As System.Nullable(Of Char)

    ''' <summary>
    ''' Foreign key to PI_TblMasterServiceType.PIServiceTypeId, kept in step with
    ''' _PI_TblMasterServiceType.
    ''' </summary>
    Private _Id_Product As System.Nullable(Of Integer)

    Private _SortOrder As System.Nullable(Of Integer)

    ''' <summary>
    ''' Child collections, created in the constructor with attach and detach callbacks; LINQ to SQL
    ''' loads them from rows whose ID_PI_PassCutoffConfiguration equals ID.
    ''' </summary>
    Private _PI_ChecklistExecutionResults As EntitySet(Of PI_ChecklistExecutionResult)

    Private _PI_PassCutoffConfigurationDetails As EntitySet(Of PI_PassCutoffConfigurationDetail)

    Private _PI_CED_CriticalCombinations As EntitySet(Of PI_CED_CriticalCombination)

    Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)

    ''' <summary>
    ''' Parent reference; its HasLoadedOrAssignedValue flag decides whether Id_Product may still be
    ''' set directly.
    ''' </summary>
    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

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
    Partial Private Sub OnDescriptionChanging(value As String)
    End Sub
    Partial Private Sub OnDescriptionChanged()
    End Sub
    Partial Private Sub OnNegativeResponseCountChanging(value As Integer)
    End Sub
    Partial Private Sub OnNegativeResponseCountChanged()
    End Sub
    Partial Private Sub OnMinScoreChanging(value As Integer)
    End Sub
    Partial Private Sub OnMinScoreChanged()
    End Sub
    Partial Private Sub OnCreatorUserIdChanging(value As Integer)
    End Sub
    Partial Private Sub OnCreatorUserIdChanged()
    End Sub
    Partial Private Sub OnCreationDateChanging(value As Date)
    End Sub
    Partial Private Sub OnCreationDateChanged()
    End Sub
    Partial Private Sub OnModifierUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnModifierUserIdChanged()
    End Sub
    Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnModifiedDateChanged()
    End Sub
    Partial Private Sub OnResultChanging(value As System.Nullable(Of Char))
    End Sub
    Partial Private Sub OnResultChanged()
    End Sub
    Partial Private Sub OnId_ProductChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnId_ProductChanged()
    End Sub
    Partial Private Sub OnSortOrderChanging(value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnSortOrderChanged()
    End Sub
#End Region

    ''' <summary>
    ''' Each EntitySet receives this object's attach method, called when a child is added, and its
    ''' detach method, called when a child is removed. The sets must exist before OnCreated so a
    ''' partial implementation can use them. The parent reference starts as a default EntityRef with
    ''' no loaded or assigned value.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._PI_ChecklistExecutionResults = New EntitySet(Of PI_ChecklistExecutionResult)(New Action(Of PI_ChecklistExecutionResult)(AddressOf Me.attach_PI_ChecklistExecutionResults), New Action(Of PI_ChecklistExecutionResult)(AddressOf Me.detach_PI_ChecklistExecutionResults))
        Me._PI_PassCutoffConfigurationDetails = New EntitySet(Of PI_PassCutoffConfigurationDetail)(New Action(Of PI_PassCutoffConfigurationDetail)(AddressOf Me.attach_PI_PassCutoffConfigurationDetails), New Action(Of PI_PassCutoffConfigurationDetail)(AddressOf Me.detach_PI_PassCutoffConfigurationDetails))
        Me._PI_CED_CriticalCombinations = New EntitySet(Of PI_CED_CriticalCombination)(New Action(Of PI_CED_CriticalCombination)(AddressOf Me.attach_PI_CED_CriticalCombinations), New Action(Of PI_CED_CriticalCombination)(AddressOf Me.detach_PI_CED_CriticalCombinations))
        Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(New Action(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations), New Action(Of PI_ChecklistConfiguration)(AddressOf Me.detach_PI_ChecklistConfigurations))
        Me._PI_TblMasterServiceType = Nothing
        OnCreated
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' The test '(a = b) = false' checks for inequality, so assigning the current value
            ' raises no events; the hook before SendPropertyChanging lets a partial implementation
            ' throw before anything changes.
            If ((Me._ID = value)  _
                        = false) Then
                Me.OnIDChanging(value)
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
                Me.OnIDChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)> _
Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' Shared String.Equals compares ordinally and handles Nothing. Nothing and Nothing
            ' match, Nothing and an empty string do not, and changing "Pass" to "pass" counts as a
            ' change.
            If (String.Equals(Me._Description, value) = false) Then
                Me.OnDescriptionChanging(value)
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
                Me.OnDescriptionChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' Int NOT NULL on an Integer field: a new object holds 0 here until assigned, and 0 is what an
    ''' insert writes if nothing sets it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NegativeResponseCount", DbType:="Int NOT NULL")> _
Public Property NegativeResponseCount() As Integer
        Get
            Return Me._NegativeResponseCount
        End Get
        Set
            If ((Me._NegativeResponseCount = value)  _
                        = false) Then
                Me.OnNegativeResponseCountChanging(value)
                Me.SendPropertyChanging
                Me._NegativeResponseCount = value
                Me.SendPropertyChanged("NegativeResponseCount")
                Me.OnNegativeResponseCountChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same as NegativeResponseCount: the value is 0 until assigned.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MinScore", DbType:="Int NOT NULL")> _
Public Property MinScore() As Integer
        Get
            Return Me._MinScore
        End Get
        Set
            If ((Me._MinScore = value)  _
                        = false) Then
                Me.OnMinScoreChanging(value)
                Me.SendPropertyChanging
                Me._MinScore = value
                Me.SendPropertyChanged("MinScore")
                Me.OnMinScoreChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' No association uses this column, so unlike Id_Product it has no reference guard.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")> _
Public Property CreatorUserId() As Integer
        Get
            Return Me._CreatorUserId
        End Get
        Set
            If ((Me._CreatorUserId = value)  _
                        = false) Then
                Me.OnCreatorUserIdChanging(value)
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
                Me.OnCreatorUserIdChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")> _
Public Property CreationDate() As Date
        Get
            Return Me._CreationDate
        End Get
        Set
            ' Date equality compares stored ticks, so two values that differ by a single tick
            ' count as a change.
            If ((Me._CreationDate = value)  _
                        = false) Then
                Me.OnCreationDateChanging(value)
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
                Me.OnCreationDateChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")> _
Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            ' Nullable Equals treats two empty values as a match, and an empty value never matches
            ' a number, so Nothing to Nothing is skipped.
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.OnModifierUserIdChanging(value)
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
                Me.OnModifierUserIdChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.OnModifiedDateChanging(value)
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
                Me.OnModifiedDateChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Result", DbType:="Char(1)")> _
Public Property Result() As System.Nullable(Of Char)
        Get
            Return Me._Result
        End Get
        Set
            ' An empty Result and a Result holding a character never match, so clearing a set
            ' value runs the full sequence.
            If (Me._Result.Equals(value) = false) Then
                Me.OnResultChanging(value)
                Me.SendPropertyChanging
                Me._Result = value
                Me.SendPropertyChanged("Result")
                Me.OnResultChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id_Product", DbType:="Int")> _
Public Property Id_Product() As System.Nullable(Of Integer)
        Get
            Return Me._Id_Product
        End Get
        Set
            If (Me._Id_Product.Equals(value) = false) Then
                ' Once PI_TblMasterServiceType is loaded or assigned, the key may only change
                ' through that reference; the exception is thrown before any hook or notification
                ' runs.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.OnId_ProductChanging(value)
                Me.SendPropertyChanging
                Me._Id_Product = value
                Me.SendPropertyChanged("Id_Product")
                Me.OnId_ProductChanged
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SortOrder", DbType:="Int")> _
Public Property SortOrder() As System.Nullable(Of Integer)
        Get
            Return Me._SortOrder
        End Get
        Set
            ' SortOrder is a plain nullable column with no association, so any value, including
            ' Nothing, can be set at any time.
            If (Me._SortOrder.Equals(value) = false) Then
                Me.OnSortOrderChanging(value)
                Me.SendPropertyChanging
                Me._SortOrder = value
                Me.SendPropertyChanged("SortOrder")
                Me.OnSortOrderChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' Matches children whose ID_PI_PassCutoffConfiguration equals this row's ID. The setter keeps
    ''' the existing EntitySet and copies the given items into it with Assign, so the attach and
    ''' detach callbacks wired in the constructor stay in place.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PassCutoffConfiguration_PI_ChecklistExecutionResult", Storage:="_PI_ChecklistExecutionResults", ThisKey:="ID", OtherKey:="ID_PI_PassCutoffConfiguration")> _
Public Property PI_ChecklistExecutionResults() As EntitySet(Of PI_ChecklistExecutionResult)
        Get
            Return Me._PI_ChecklistExecutionResults
        End Get
        Set
            Me._PI_ChecklistExecutionResults.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Same one-to-many pattern as PI_ChecklistExecutionResults, matched on
    ''' PI_PassCutoffConfigurationDetail's ID_PI_PassCutoffConfiguration column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PassCutoffConfiguration_PI_PassCutoffConfigurationDetail", Storage:="_PI_PassCutoffConfigurationDetails", ThisKey:="ID", OtherKey:="ID_PI_PassCutoffConfiguration")> _
Public Property PI_PassCutoffConfigurationDetails() As EntitySet(Of PI_PassCutoffConfigurationDetail)
        Get
            Return Me._PI_PassCutoffConfigurationDetails
        End Get
        Set
            Me._PI_PassCutoffConfigurationDetails.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern again, matched on PI_CED_CriticalCombination's ID_PI_PassCutoffConfiguration
    ''' column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PassCutoffConfiguration_PI_CED_CriticalCombination", Storage:="_PI_CED_CriticalCombinations", ThisKey:="ID", OtherKey:="ID_PI_PassCutoffConfiguration")> _
Public Property PI_CED_CriticalCombinations() As EntitySet(Of PI_CED_CriticalCombination)
        Get
            Return Me._PI_CED_CriticalCombinations
        End Get
        Set
            Me._PI_CED_CriticalCombinations.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern again, matched on PI_ChecklistConfiguration's ID_PI_PassCutoffConfiguration
    ''' column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PassCutoffConfiguration_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ID", OtherKey:="ID_PI_PassCutoffConfiguration")> _
Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
        Get
            Return Me._PI_ChecklistConfigurations
        End Get
        Set
            Me._PI_ChecklistConfigurations.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Resolves to the PI_TblMasterServiceType whose PIServiceTypeId equals Id_Product.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_PassCutoffConfiguration", Storage:="_PI_TblMasterServiceType", ThisKey:="Id_Product", OtherKey:="PIServiceTypeId", IsForeignKey:=true)> _
Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            ' Runs when the parent changes, or when none has been loaded or assigned yet. On a new
            ' object, assigning Nothing still enters the block, clears Id_Product and marks the
            ' reference assigned, which then blocks the Id_Product setter.
            If ((Object.Equals(previousValue, value)  _
                        = false)  _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removal from the old parent's collection, so
                    ' a call back into this setter with Nothing finds matching values and returns
                    ' without repeating the work.
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.PI_PassCutoffConfigurations.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Joining the new parent's collection before copying the key keeps both sides
                    ' of the relationship consistent.
                    value.PI_PassCutoffConfigurations.Add(Me)
                    ' Writes the backing field rather than Id_Product, whose setter would throw
                    ' now that the reference holds a value; for example, a parent with
                    ' PIServiceTypeId 3 leaves Id_Product at 3.
                    Me._Id_Product = value.PIServiceTypeId
                Else
                    ' No parent means an empty Id_Product, which is saved as NULL.
                    Me._Id_Product = CType(Nothing,System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised with the shared nameless argument, and only when at least one handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new argument on each call carries the property name supplied by the setter.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called by the EntitySet when a child is added: this object is reported as changing, then the
    ''' child's reference is pointed here so both sides agree.
    ''' </summary>
    Private Sub attach_PI_ChecklistExecutionResults(entity As PI_ChecklistExecutionResult)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Me
    End Sub

    ''' <summary>
    ''' Called when a child is removed; clearing the child's reference detaches it from this row on
    ''' the child's side as well.
    ''' </summary>
    Private Sub detach_PI_ChecklistExecutionResults(entity As PI_ChecklistExecutionResult)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Nothing
    End Sub

    ''' <summary>
    ''' Same attach step for PI_PassCutoffConfigurationDetails.
    ''' </summary>
    Private Sub attach_PI_PassCutoffConfigurationDetails(entity As PI_PassCutoffConfigurationDetail)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Me
    End Sub

    ''' <summary>
    ''' Same detach step for PI_PassCutoffConfigurationDetails.
    ''' </summary>
    Private Sub detach_PI_PassCutoffConfigurationDetails(entity As PI_PassCutoffConfigurationDetail)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Nothing
    End Sub

    ''' <summary>
    ''' Same attach step for PI_CED_CriticalCombinations.
    ''' </summary>
    Private Sub attach_PI_CED_CriticalCombinations(entity As PI_CED_CriticalCombination)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Me
    End Sub

    ''' <summary>
    ''' Same detach step for PI_CED_CriticalCombinations.
    ''' </summary>
    Private Sub detach_PI_CED_CriticalCombinations(entity As PI_CED_CriticalCombination)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Nothing
    End Sub

    ''' <summary>
    ''' Same attach step for PI_ChecklistConfigurations.
    ''' </summary>
    Private Sub attach_PI_ChecklistConfigurations(entity As PI_ChecklistConfiguration)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Me
    End Sub

    ''' <summary>
    ''' Same detach step for PI_ChecklistConfigurations.
    ''' </summary>
    Private Sub detach_PI_ChecklistConfigurations(entity As PI_ChecklistConfiguration)
        Me.SendPropertyChanging
        entity.PI_PassCutoffConfiguration = Nothing
    End Sub
End Class
