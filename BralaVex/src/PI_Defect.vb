' Maps rows of dbo.PI_Defects to a LINQ to SQL entity that reports changes through
' INotifyPropertyChanging and INotifyPropertyChanged. Each defect links to its images and to three
' parent rows. A setter that changes a value raises PropertyChanging before the write and
' PropertyChanged with the property name after it. Each foreign key column is paired with an
' EntityRef: once the reference holds a value, the key may only change through the reference
' setter, which copies the parent's key into the field itself. The images collection and
' PI_DefectsImage.PI_Defect keep each other in step through the attach and detach callbacks passed
' to the EntitySet.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
<Table(Name:="dbo.PI_Defects")>
Public Class PI_Defect
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every PropertyChanging event
    ''' on every defect, so no allocation happens per change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    ''' <summary>
    ''' DateTime NOT NULL without a default in the class: an unset value stays at Date.MinValue
    ''' (year 1), which lies below the range of SQL Server's datetime type.
    ''' </summary>
    Private _EntryDateTime As Date

    Private _ServiceTypeId_DormeVelMastServiceType As Nullable(Of Integer)

    Private _Description As String

    Private _ProjectObjectID_DormeVelProjectObjects As Integer

    Private _ProjectID_DormeVelProjectBasics As Integer

    Private _Status As Integer

    Private _CreatorUserID As Integer

    Private _CreationDate As Nullable(Of Date)

    Private _ModifiedUserID As Nullable(Of Integer)

    Private _ModifiedDate As Nullable(Of Date)

    ''' <summary>
    ''' Holds the child images whose ID_PI_Defects matches this defect's ID. It is created once in
    ''' the constructor and never replaced.
    ''' </summary>
    Private _PI_DefectsImages As EntitySet(Of PI_DefectsImage)

    ''' <summary>
    ''' The three EntityRef fields are structures. Their default state has no loaded or assigned
    ''' value, which is what the key setters test before allowing a direct key change.
    ''' </summary>
    Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)

    Public Sub New()
        MyBase.New()
        ' The callbacks run when an image is added to or removed from the set. They point the
        ' image back at this defect, or clear that link.
        Me._PI_DefectsImages = New EntitySet(Of PI_DefectsImage)(AddressOf Me.attach_PI_DefectsImages, AddressOf Me.detach_PI_DefectsImages)
        Me._DormeVelProjectObject = CType(Nothing, EntityRef(Of DormeVelProjectObject))
        Me._DormeVelMastserviceType = CType(Nothing, EntityRef(Of DormeVelMastserviceType))
        Me._DormeVelProjectBasic = CType(Nothing, EntityRef(Of DormeVelProjectBasic))
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID <> value)) Then
                ' ID is generated by the identity column and AutoSync.OnInsert reads it back after
                ' insert, so application code usually does not set it.
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_EntryDateTime", DbType:="DateTime NOT NULL")>
    Public Property EntryDateTime() As Date
        Get
            Return Me._EntryDateTime
        End Get
        Set(ByVal value As Date)
            If ((Me._EntryDateTime <> value)) Then
                Me.SendPropertyChanging()
                Me._EntryDateTime = value
                Me.SendPropertyChanged("EntryDateTime")
            End If
        End Set
    End Property

    <Column(Storage:="_ServiceTypeId_DormeVelMastServiceType", DbType:="Int")>
    Public Property ServiceTypeId_DormeVelMastServiceType() As Nullable(Of Integer)
        Get
            Return Me._ServiceTypeId_DormeVelMastServiceType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Same Nullable comparison as the other nullable setters: a change from Nothing to a
            ' value, or back, is caught by the HasValue test because the = test yields Nothing.
            If (Not (Me._ServiceTypeId_DormeVelMastServiceType = value) OrElse (Me._ServiceTypeId_DormeVelMastServiceType.HasValue <> value.HasValue)) Then
                ' Once the reference is loaded or assigned, the id may only change through
                ' DormeVelMastserviceType. Changing it here would let the id and the reference
                ' disagree, so it throws.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                ' The guard above throws before PropertyChanging is raised, so a rejected change
                ' leaves both the field and any listeners untouched.
                Me.SendPropertyChanging()
                Me._ServiceTypeId_DormeVelMastServiceType = value
                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastServiceType")
            End If
        End Set
    End Property

    <Column(Storage:="_Description", DbType:="NVarChar(1000)")>
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectObjectID_DormeVelProjectObjects", DbType:="Int NOT NULL")>
    Public Property ProjectObjectID_DormeVelProjectObjects() As Integer
        Get
            Return Me._ProjectObjectID_DormeVelProjectObjects
        End Get
        Set(ByVal value As Integer)
            If ((Me._ProjectObjectID_DormeVelProjectObjects <> value)) Then
                ' The same rule applies here: once DormeVelProjectObject is loaded or assigned,
                ' change the object instead of the id.
                If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ProjectObjectID_DormeVelProjectObjects = value
                Me.SendPropertyChanged("ProjectObjectID_DormeVelProjectObjects")
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectID_DormeVelProjectBasics", DbType:="Int NOT NULL")>
    Public Property ProjectID_DormeVelProjectBasics() As Integer
        Get
            Return Me._ProjectID_DormeVelProjectBasics
        End Get
        Set(ByVal value As Integer)
            If ((Me._ProjectID_DormeVelProjectBasics <> value)) Then
                ' The same rule applies here: once DormeVelProjectBasic is loaded or assigned,
                ' change the project instead of the id.
                If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ProjectID_DormeVelProjectBasics = value
                Me.SendPropertyChanged("ProjectID_DormeVelProjectBasics")
            End If
        End Set
    End Property

    <Column(Storage:="_Status", DbType:="Int NOT NULL")>
    Public Property Status() As Integer
        Get
            Return Me._Status
        End Get
        Set(ByVal value As Integer)
            If ((Me._Status <> value)) Then
                Me.SendPropertyChanging()
                Me._Status = value
                Me.SendPropertyChanged("Status")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatorUserID", DbType:="Int NOT NULL")>
    Public Property CreatorUserID() As Integer
        Get
            Return Me._CreatorUserID
        End Get
        Set(ByVal value As Integer)
            If ((Me._CreatorUserID <> value)) Then
                Me.SendPropertyChanging()
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DbType:="DateTime")>
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Not (Me._CreationDate = value) OrElse (Me._CreationDate.HasValue <> value.HasValue)) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserID", DbType:="Int")>
    Public Property ModifiedUserID() As Nullable(Of Integer)
        Get
            Return Me._ModifiedUserID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Not (Me._ModifiedUserID = value) OrElse (Me._ModifiedUserID.HasValue <> value.HasValue)) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserID = value
                Me.SendPropertyChanged("ModifiedUserID")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate() As Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Not (Me._ModifiedDate = value) OrElse (Me._ModifiedDate.HasValue <> value.HasValue)) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ThisKey ID joins to the image's ID_PI_Defects; the image side holds the foreign key.
    ''' </summary>
    <Association(Name:="PI_Defect_PI_DefectsImage", Storage:="_PI_DefectsImages", ThisKey:="ID", OtherKey:="ID_PI_Defects")>
    Public Property PI_DefectsImages() As EntitySet(Of PI_DefectsImage)
        Get
            Return Me._PI_DefectsImages
        End Get
        Set(ByVal value As EntitySet(Of PI_DefectsImage))
            ' Assign copies the given items into the existing set instead of storing value in the
            ' field, so the set created in the constructor, with its attach and detach callbacks,
            ' stays in use.
            Me._PI_DefectsImages.Assign(value)
        End Set
    End Property

    <Association(Name:="DormeVelProjectObject_PI_Defect", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectID_DormeVelProjectObjects", OtherKey:="ProjectObjectId", IsForeignKey:=True)>
    Public Property DormeVelProjectObject() As DormeVelProjectObject
        Get
            Return Me._DormeVelProjectObject.Entity
        End Get
        Set(ByVal value As DormeVelProjectObject)
            Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
            ' The body also runs when the value is unchanged but the reference has never been
            ' loaded or assigned. For example, setting Nothing on a new defect still marks the
            ' reference as assigned and resets the key field to its default.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue Is Nothing)) Then
                    ' The reference is cleared before Remove. If removal sets this property back
                    ' to Nothing, the test at the top then sees Nothing equal to Nothing on an
                    ' assigned reference and returns without recursing.
                    Me._DormeVelProjectObject.Entity = Nothing
                    previousValue.PI_Defects.Remove(Me)
                End If
                Me._DormeVelProjectObject.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Defects.Add(Me)
                    ' Writes the field directly because the ProjectObjectID_DormeVelProjectObjects
                    ' setter would now throw, as the reference has just been assigned. No
                    ' PropertyChanged is raised for the key column itself.
                    Me._ProjectObjectID_DormeVelProjectObjects = value.ProjectObjectId
                Else
                    ' CType(Nothing, Integer) is 0, so clearing the parent leaves 0 in this NOT
                    ' NULL key column instead of a NULL.
                    Me._ProjectObjectID_DormeVelProjectObjects = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("DormeVelProjectObject")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastserviceType_PI_Defect", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastServiceType", OtherKey:="ServiceTypeId", IsForeignKey:=True)>
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(ByVal value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue Is Nothing)) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.PI_Defects.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Defects.Add(Me)
                    ' ServiceTypeId is assigned into a Nullable field. Clearing the service type
                    ' below stores Nothing, which the nullable Int column accepts.
                    Me._ServiceTypeId_DormeVelMastServiceType = value.ServiceTypeId
                Else
                    Me._ServiceTypeId_DormeVelMastServiceType = CType(Nothing, Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelProjectBasic_PI_Defect", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectID_DormeVelProjectBasics", OtherKey:="ProjectId", IsForeignKey:=True)>
    Public Property DormeVelProjectBasic() As DormeVelProjectBasic
        Get
            Return Me._DormeVelProjectBasic.Entity
        End Get
        Set(ByVal value As DormeVelProjectBasic)
            Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue Is Nothing)) Then
                    Me._DormeVelProjectBasic.Entity = Nothing
                    previousValue.PI_Defects.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_Defects.Add(Me)
                    ' Same pattern as DormeVelProjectObject: the project's ProjectId is copied
                    ' into the key field, bypassing its guarded setter.
                    Me._ProjectID_DormeVelProjectBasics = value.ProjectId
                Else
                    Me._ProjectID_DormeVelProjectBasics = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised with an empty property name, as in SendPropertyChanging, so listeners learn that some
    ''' change is coming but not which property.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' PropertyChangingEvent is the hidden field that Visual Basic generates for the event. It is
    ''' Nothing while no handler is attached, and the check skips raising in that case.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new PropertyChangedEventArgs is created for each call because it carries the property
    ''' name, unlike the shared changing args.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Runs when an image is added to PI_DefectsImages. Setting the image's PI_Defect copies this
    ''' defect's ID into its ID_PI_Defects, which is 0 while this defect has not been inserted yet.
    ''' </summary>
    Private Sub attach_PI_DefectsImages(ByVal entity As PI_DefectsImage)
        Me.SendPropertyChanging()
        entity.PI_Defect = Me
    End Sub

    ''' <summary>
    ''' Runs when an image is removed from the set. Clearing the image's reference sets its
    ''' ID_PI_Defects to 0 through the PI_Defect setter. PropertyChanging is raised, but no
    ''' PropertyChanged follows.
    ''' </summary>
    Private Sub detach_PI_DefectsImages(ByVal entity As PI_DefectsImage)
        Me.SendPropertyChanging()
        entity.PI_Defect = Nothing
    End Sub
End Class
