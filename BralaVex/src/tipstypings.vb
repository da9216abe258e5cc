' Maps four database tables to entity classes for LINQ to SQL, which tracks their changes and
' loads related rows through the association properties. Every setter in this document raises
' PropertyChanging before it writes a field and PropertyChanged after it, and only when the value
' actually differs. Parent classes hold child collections as EntitySets whose attach and detach
' handlers set or clear each child's back reference. Child classes hold EntityRefs whose setters
' keep three things in step: the reference, the parent's collection and the copied foreign key. A
' foreign key id can be set directly only until its reference has been loaded or assigned.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
''<summary>
''DormeVelMastTypologia
''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastTypologia")> _
Public Class DormeVelMastTypologia
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance serves every change on every object, because PropertyChanging is always
    ''' raised with an empty property name and its arguments never vary.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Primary key filled in by the database identity column; it stays 0 on a new object until the
    ''' insert runs.
    ''' </summary>
    Private _TypologiaId As Integer

    Private _Description As String

    ''' <summary>
    ''' Rows of DormeVelProjectObject whose TypologiaId matches this row's TypologiaId, as set out
    ''' in the association on the DormeVelProjectObjects property.
    ''' </summary>
    Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)

    Public Sub New()
        MyBase.New()
        ' The set has to be built with its handlers in the constructor, so that the first Add or
        ' Remove already keeps each child's back reference in step.
        Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
    End Sub

    ''' <summary>
    ''' AutoSync.OnInsert reads the value the database generated back into this field after an
    ''' insert, so code holding the object sees the new key once changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypologiaId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property TypologiaId() As Integer
        Get
            Return Me._TypologiaId
        End Get
        Set(ByVal value As Integer)
            ' Assigning the same value is a no-op, so change tracking does not mark the row as
            ' modified when nothing changed.
            If ((Me._TypologiaId = value) _
                        = false) Then
                ' PropertyChanging must come before the write; the LINQ to SQL change tracker uses
                ' it to copy the entity's original values before the first change.
                Me.SendPropertyChanging()
                Me._TypologiaId = value
                Me.SendPropertyChanged("TypologiaId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally, so a change that only differs in case still counts
            ' as a change and is tracked.
            If ((String.Equals(Me._Description, value) = False) _
                        = True) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ThisKey and OtherKey pair this row's TypologiaId with the child's TypologiaId; no
    ''' IsForeignKey here, because the key lives on the child side.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastTypologia_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="TypologiaId", OtherKey:="TypologiaId")> _
    Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
        Get
            Return Me._DormeVelProjectObjects
        End Get
        Set(ByVal value As EntitySet(Of DormeVelProjectObject))
            ' Assign replaces the contents of the existing set rather than swapping in the new
            ' instance, so the attach and detach handlers wired in the constructor keep running
            ' for the items that are added and removed.
            Me._DormeVelProjectObjects.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable, so a subclass can hook every property change at one point; all setters and
    ''' collection handlers in this class go through it.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden field behind the event; when no listener is
        ' attached, nothing is raised.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' A new args object is made for each call because, unlike PropertyChanging, it carries
            ' the name of the property that changed.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' This runs when an entity is added to DormeVelProjectObjects. It raises PropertyChanging on
    ''' this parent, then sets the child's back reference so both sides match.
    ''' </summary>
    Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        entity.DormeVelMastTypologia = Me
    End Sub

    ''' <summary>
    ''' Runs when an entity leaves the set, whether through Remove or through Assign with a set that
    ''' lacks it; it mirrors the attach handler.
    ''' </summary>
    Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
        Me.SendPropertyChanging()
        ' Clearing the child's reference detaches it from this parent on the child side, so both
        ' sides agree that the relation is gone.
        entity.DormeVelMastTypologia = Nothing
    End Sub
End Class

''<summary>
''DormeVelMastDesignation
''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastDesignation")> _
Public Class DormeVelMastDesignation
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Same shared empty-name args as in the other classes, used by every PropertyChanging raised
    ''' from this class.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _DesignationId As Integer

    Private _Description As String

    ''' <summary>
    ''' The set is created with attach and detach handlers, so adding or removing an employee sets
    ''' or clears that employee's DormeVelMastDesignation.
    ''' </summary>
    Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)

    Public Sub New()
        MyBase.New()
        ' Handlers are bound to this instance, so each DormeVelMastDesignation manages the back
        ' references of its own employees only.
        Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
    End Sub

    ''' <summary>
    ''' Identity primary key; the database assigns it on insert, and AutoSync copies it back into
    ''' _DesignationId.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DesignationId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property DesignationId() As Integer
        Get
            Return Me._DesignationId
        End Get
        Set(ByVal value As Integer)
            If ((Me._DesignationId = value) _
                        = false) Then
                Me.SendPropertyChanging()
                Me._DesignationId = value
                Me.SendPropertyChanged("DesignationId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Column declared non-null with up to 150 characters; the mapper uses these attributes when it
    ''' creates or checks the table.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' Object.Equals handles Nothing on either side: for example, Nothing against Nothing
            ' is equal and the setter does nothing.
            If (Object.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Links this row to employees whose DesignationId equals this DesignationId; the employee side
    ''' holds the foreign key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastDesignation_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="DesignationId", OtherKey:="DesignationId")> _
    Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
        Get
            Return Me._DormeVelEmployeeBasics
        End Get
        Set(ByVal value As EntitySet(Of DormeVelEmployeeBasic))
            ' Goes through Assign so that employees missing from the new set are detached and new
            ' ones are attached, each through the handlers below.
            Me._DormeVelEmployeeBasics.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Raises PropertyChanging on this parent before the child's reference changes, so the tracker
    ''' sees the parent as touched.
    ''' </summary>
    Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging()
        entity.DormeVelMastDesignation = Me
    End Sub

    ''' <summary>
    ''' Clears the employee's back reference when it leaves the set.
    ''' </summary>
    Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging()
        entity.DormeVelMastDesignation = Nothing
    End Sub
End Class

''<summary>
''DormeVelEmployeeRegion
''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelEmployeeRegions")> _
Public Class DormeVelEmployeeRegion
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity primary key of the link row, set by the database on insert.
    ''' </summary>
    Private _EmployeeRegionId As Integer

    ''' <summary>
    ''' Nullable foreign key to DormeVelEmployeeBasic; Nothing means the row is not linked to an
    ''' employee.
    ''' </summary>
    Private _EmployeeId As System.Nullable(Of Integer)

    ''' <summary>
    ''' Nullable foreign key to DormeVelMastRegion; kept equal to the key of the region reference
    ''' whenever that reference is set.
    ''' </summary>
    Private _RegionId As System.Nullable(Of Integer)

    ''' <summary>
    ''' Holds the region side of the link; it loads lazily from RegionId until a value is assigned.
    ''' </summary>
    Private _DormeVelMastRegion As EntityRef(Of DormeVelMastRegion)

    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Public Sub New()
        MyBase.New()
        ' Both references start empty and unloaded, so the key properties can be set freely until
        ' a reference is read or assigned.
        Me._DormeVelMastRegion = New EntityRef(Of DormeVelMastRegion)()
        Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeRegionId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property EmployeeRegionId() As Integer
        Get
            Return Me._EmployeeRegionId
        End Get
        Set(ByVal value As Integer)
            If ((Me._EmployeeRegionId = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._EmployeeRegionId = value
                Me.SendPropertyChanged("EmployeeRegionId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId", DbType:="Int")> _
    Public Property EmployeeId() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal, so setting Nothing over Nothing
            ' causes no events and no check.
            If (Me._EmployeeId.Equals(value) = False) Then
                ' Once the DormeVelEmployeeBasic reference is loaded or assigned, the key can only
                ' change through that reference. Setting the id directly throws, because the key
                ' and the reference would otherwise disagree.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    ' The check runs only when the value really changes, so re-setting the current
                    ' id is allowed even after the reference is loaded.
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._EmployeeId = value
                Me.SendPropertyChanged("EmployeeId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RegionId", DbType:="Int")> _
    Public Property RegionId() As System.Nullable(Of Integer)
        Get
            Return Me._RegionId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._RegionId.Equals(value) = False) Then
                ' Once the DormeVelMastRegion reference is loaded or assigned, RegionId can only
                ' change through that reference. Setting it here throws instead.
                If Me._DormeVelMastRegion.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RegionId = value
                Me.SendPropertyChanged("RegionId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a region here also sets RegionId and adds this row to that region's
    ''' DormeVelEmployeeRegions. Assigning Nothing clears both.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastRegion_DormeVelEmployeeRegion", Storage:="_DormeVelMastRegion", ThisKey:="RegionId", OtherKey:="RegionId", IsForeignKey:=True)> _
    Public Property DormeVelMastRegion() As DormeVelMastRegion
        Get
            ' Reading Entity may trigger a lazy load of the region by RegionId, and afterwards
            ' HasLoadedOrAssignedValue is True.
            Return Me._DormeVelMastRegion.Entity
        End Get
        Set(ByVal value As DormeVelMastRegion)
            Dim previousValue As DormeVelMastRegion = Me._DormeVelMastRegion.Entity
            ' The second condition lets a first assignment go through even when the value equals
            ' the current one: for example, setting Nothing on a new row whose reference is still
            ' unloaded still runs, marks the reference as assigned and clears _RegionId.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelMastRegion.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) _
                            = False) Then
                    ' The reference is cleared before the old region's collection is touched. If
                    ' that collection's detach handler sets this property back to Nothing, the
                    ' guard above then sees Nothing equal to Nothing on an assigned reference and
                    ' returns, instead of removing a second time.
                    Me._DormeVelMastRegion.Entity = Nothing
                    previousValue.DormeVelEmployeeRegions.Remove(Me)
                End If
                Me._DormeVelMastRegion.Entity = value
                If ((value Is Nothing) _
                            = False) Then
                    ' The reference is already set on the line before. If the region's attach
                    ' handler assigns this property again, the guard turns that call into a no-op.
                    value.DormeVelEmployeeRegions.Add(Me)
                    ' Written to the field, not through RegionId, because that setter would now
                    ' throw: the reference has just been assigned.
                    Me._RegionId = value.RegionId
                Else
                    ' An empty Nullable, so the stored foreign key becomes NULL when the region is
                    ' removed.
                    Me._RegionId = New Nullable(Of Integer)()
                End If
                ' Only the reference name is reported; no separate PropertyChanged is raised for
                ' RegionId even though it changed too.
                Me.SendPropertyChanged("DormeVelMastRegion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this row as the one holding the key, so EmployeeId is what is stored for
    ''' the link to the employee.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelEmployeeRegion", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId", OtherKey:="EmployeeId", IsForeignKey:=True)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(ByVal value As DormeVelEmployeeBasic)
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' The order is the same as in the DormeVelMastRegion setter: clear the reference, remove
            ' from the old employee, assign, add to the new one, then copy or clear EmployeeId.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) _
                            = False) Then
                    ' Clearing before Remove keeps a reentrant detach callback from finding the
                    ' old employee still attached and looping.
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelEmployeeRegions.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If ((value Is Nothing) _
                            = false) Then
                    value.DormeVelEmployeeRegions.Add(Me)
                    ' Copies the employee's key directly into the field, bypassing the EmployeeId
                    ' setter and its reference check. If the employee is new and its key not yet
                    ' generated, this copies whatever value it holds at that moment.
                    Me._EmployeeId = value.EmployeeId
                Else
                    Me._EmployeeId = New Nullable(Of Integer)()
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

''<summary>
''DormeVelEmployeeAddress
''</summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelEmployeeAddress")> _
Public Class DormeVelEmployeeAddress
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Shared empty-name args for this class's PropertyChanging events, as in the classes above.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _EmployeeAddressId As Integer

    ''' <summary>
    ''' Nullable link to the owning employee; it can only be set directly while the employee
    ''' reference is neither loaded nor assigned.
    ''' </summary>
    Private _EmployeeId As System.Nullable(Of Integer)

    Private _Address As String

    Private _Localidade As String

    Private _Conselho As String

    Private _Distrito As String

    Private _CodigoPostal As String

    ''' <summary>
    ''' Lazily loaded reference to the owning employee; its setter also maintains the employee's
    ''' DormeVelEmployeeAddresses collection.
    ''' </summary>
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Public Sub New()
        MyBase.New()
        Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
    End Sub

    ''' <summary>
    ''' Identity primary key, generated on insert and synced back by AutoSync.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeAddressId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property EmployeeAddressId() As Integer
        Get
            Return Me._EmployeeAddressId
        End Get
        Set(ByVal value As Integer)
            If ((Me._EmployeeAddressId = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._EmployeeAddressId = value
                Me.SendPropertyChanged("EmployeeAddressId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId", DbType:="Int")> _
    Public Property EmployeeId() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._EmployeeId.Equals(value) = False) Then
                ' Once the employee reference is loaded or assigned, EmployeeId can only change
                ' through DormeVelEmployeeBasic. Setting it here throws.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._EmployeeId = value
                Me.SendPropertyChanged("EmployeeId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the fields below, this column allows NULL, so Nothing is a valid stored value.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(50)")> _
    Public Property Address() As String
        Get
            Return Me._Address
        End Get
        Set(ByVal value As String)
            If ((String.Equals(Me._Address, value) = False) _
                        = True) Then
                Me.SendPropertyChanging()
                Me._Address = value
                Me.SendPropertyChanged("Address")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared NOT NULL, so a row whose value is still Nothing is rejected by the database when it
    ''' is submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Localidade", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Localidade() As String
        Get
            Return Me._Localidade
        End Get
        Set(ByVal value As String)
            If ((String.Equals(Me._Localidade, value) = False) _
                        = True) Then
                Me.SendPropertyChanging()
                Me._Localidade = value
                Me.SendPropertyChanged("Localidade")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Conselho", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Conselho() As String
        Get
            Return Me._Conselho
        End Get
        Set(ByVal value As String)
            If ((String.Equals(Me._Conselho, value) = False) _
                        = True) Then
                Me.SendPropertyChanging()
                Me._Conselho = value
                Me.SendPropertyChanged("Conselho")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Distrito", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Distrito() As String
        Get
            Return Me._Distrito
        End Get
        Set(ByVal value As String)
            If ((String.Equals(Me._Distrito, value) = False) _
                        = True) Then
                Me.SendPropertyChanging()
                Me._Distrito = value
                Me.SendPropertyChanged("Distrito")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodigoPostal", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property CodigoPostal() As String
        Get
            Return Me._CodigoPostal
        End Get
        Set(ByVal value As String)
            If ((String.Equals(Me._CodigoPostal, value) = False) _
                        = True) Then
                Me.SendPropertyChanging()
                Me._CodigoPostal = value
                Me.SendPropertyChanged("CodigoPostal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The address row holds the foreign key; the employee side exposes these rows as
    ''' DormeVelEmployeeAddresses.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelEmployeeAddress", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId", OtherKey:="EmployeeId", IsForeignKey:=True)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(ByVal value As DormeVelEmployeeBasic)
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' Same guard as the other reference setters: it skips equal values on an
            ' already-assigned reference but lets a first assignment through.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) _
                            = False) Then
                    ' The reference is cleared first, so that a detach handler on the employee
                    ' side which sets this property to Nothing finds nothing left to do.
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelEmployeeAddresses.Remove(Me)
                End If
                ' Assigning marks the reference as set, which from then on makes the EmployeeId
                ' setter throw on any change.
                Me._DormeVelEmployeeBasic.Entity = value
                If ((value Is Nothing) _
                            = false) Then
                    value.DormeVelEmployeeAddresses.Add(Me)
                    ' Keeps the stored key in step with the reference: for example, assigning an
                    ' employee whose EmployeeId is 12 makes _EmployeeId 12, while assigning
                    ' Nothing makes it empty.
                    Me._EmployeeId = value.EmployeeId
                Else
                    Me._EmployeeId = New Nullable(Of Integer)()
                End If
                ' Listeners get the reference name only, not EmployeeId, even though both changed.
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised with the shared empty-name args, so listeners learn that something is about to change
    ''' but not which property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Called after each write with the name of the changed property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
