' Business-layer wrapper for stored dynamic-control records. Each record names a control by
' container, type and name, and carries an active status plus creator and modifier audit fields.
' GetStoreddbControlsName turns data-layer rows into instances of this class. UpdateDynamicsDatas
' and InsertDynamicsDatas do the reverse: they map instances into PI_FormControl rows and hand the
' whole list to DLDynamicControl in one call. IsexistIndatabase and DeleteFormsUnselectedControls
' pass straight through to the data layer, and instances keep no shared state.
Imports BralaVex
<Runtime.Serialization.DataContract()> _
Public Class BLDynamicControls


    Inherits BaseBusiness

    Dim _dbCreatorUserId As Nullable(Of Integer)
    Dim _dbCreationDate As Nullable(Of DateTime)
    Dim _dbModifierUserId As Nullable(Of Integer)
    Dim _dbModifiedDate As Nullable(Of DateTime)
    Private _dbMandatoryStatus As Boolean
    Dim _dbContainerName As String = String.Empty
    Dim _dbControlName As String = String.Empty
    Dim _dbControlType As String = String.Empty
    Dim _DbControlStatus As Boolean
    ''' <summary>
    ''' Starts at 0 rather than Nothing, so a freshly built instance always has a value when
    ''' UpdateDynamicsDatas reads dbID.Value.
    ''' </summary>
    Dim _dbID As Nullable(Of Long) = 0

    ''' <summary>
    ''' Audit fields start at Integer.MaxValue and Date.MaxValue rather than Nothing. Any of them
    ''' that is not overwritten is sent at that maximum when the mapping methods below copy it into
    ''' a PI_FormControl.
    ''' </summary>
    Public Sub New()
        _dbCreatorUserId = Integer.MaxValue
        _dbCreationDate = Date.MaxValue
        _dbModifierUserId = Integer.MaxValue
        _dbModifiedDate = Date.MaxValue
    End Sub
    <Runtime.Serialization.DataMember()> _
    Public Property dbID() As Nullable(Of Long)
        Get
            Return _dbID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID = value
        End Set
    End Property


    <Runtime.Serialization.DataMember()> _
    Public Property dbControlname() As String
        Get
            Return _dbControlName
        End Get
        Set(ByVal value As String)
            _dbControlName = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbControlType() As String
        Get
            Return _dbControlType
        End Get
        Set(ByVal value As String)
            _dbControlType = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatorUserId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbModifierUserId() As Nullable(Of Integer)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifierUserId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property dbContainerName() As String
        Get
            Return _dbContainerName
        End Get
        Set(ByVal value As String)
            _dbContainerName = value
        End Set
    End Property
    ''' <summary>
    ''' Not marked DataMember, so it is left out of the data contract, and none of the shared
    ''' methods below read or write it.
    ''' </summary>
    Public Property dbMandatoryStatus() As Boolean
        Get
            Return _dbMandatoryStatus
        End Get
        Set(ByVal value As Boolean)
            _dbMandatoryStatus = value
        End Set
    End Property

    <Runtime.Serialization.DataMember()> _
    Public Property DbControlStatus() As Boolean
        Get
            Return _DbControlStatus
        End Get
        Set(ByVal value As Boolean)
            _DbControlStatus = value
        End Set
    End Property
    ''' <summary>
    ''' Projects each data-layer row into a new instance. ModifierUserId, ModifiedDate and
    ''' MandatoryStatus are not copied, so they keep their initial values: Integer.MaxValue,
    ''' Date.MaxValue and False.
    ''' </summary>
    Public Shared Function GetStoreddbControlsName(ByVal ContainerName As String) As List(Of BLDynamicControls)
        Return DLDynamicControl.GetAllStoresDbControlNames(ContainerName).Select(Function(a) New BLDynamicControls With _
                                                                                    {
                                                                                     .dbID = a.ID,
                                                                                     .dbContainerName = a.ContainerName,
                                                                                     .dbControlname = a.ControlName,
                                                                                    .dbControlType = a.ControlType,
                                                                                    .dbCreatorUserId = a.CreatorUserId,
                                                                                    .dbCreationDate = a.CreationDate,
                                                                                    .DbControlStatus = a.ControlStatus
                                                                                    }).ToList()
    End Function

    ''' <summary>
    ''' Passes the data layer's answer through unchanged: True only when DLDynamicControl reports a
    ''' match for this container, type and name.
    ''' </summary>
    Public Shared Function IsexistIndatabase(ByVal ContainerName As String, ByVal ControlType As String, ByVal ControlName As String) As Boolean

        If DLDynamicControl.IsexistIndatabase(ContainerName, ControlType, ControlName) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Each item must have a non-Nothing dbID, because dbID.Value throws InvalidOperationException
    ''' otherwise. ModifiedDate is always stamped from GetCurrentDateTime, so any dbModifiedDate set
    ''' on the item is ignored. The method returns True whenever the data-layer call does not throw.
    ''' </summary>
    Public Shared Function UpdateDynamicsDatas(ByVal LstUpdateSet As List(Of BLDynamicControls)) As Boolean
        Dim LSTFormControls As New List(Of PI_FormControl)
        DLDynamicControl.UpdateFormDatas((From a In LstUpdateSet Select New PI_FormControl With {.ContainerName = a.dbContainerName, .ID = a.dbID.Value, .CreationDate = a.dbCreationDate, .CreatorUserId = a.dbCreatorUserId, .ModifiedDate = GetCurrentDateTime(Date.MinValue, 0), .ModifierUserId = a.dbModifierUserId, .ControlType = a.dbControlType, .ControlName = a.dbControlname, .ControlStatus = a.DbControlStatus}).ToList())
        Return True
    End Function

    ''' <summary>
    ''' Builds rows with no ID and no modifier fields. CreationDate comes from GetCurrentDateTime,
    ''' so the item's dbCreationDate is ignored. The method returns True whenever the data-layer
    ''' call does not throw.
    ''' </summary>
    Public Shared Function InsertDynamicsDatas(ByVal LstUpdateSet As List(Of BLDynamicControls)) As Boolean
        Dim LSTFormControls As New List(Of PI_FormControl)
        DLDynamicControl.InsertFormdatas((From a In LstUpdateSet Select New PI_FormControl With {.ContainerName = a.dbContainerName, .ControlType = a.dbControlType, .CreationDate = GetCurrentDateTime(Date.MinValue, 0), .CreatorUserId = a.dbCreatorUserId, .ControlName = a.dbControlname, .ControlStatus = a.DbControlStatus}).ToList())
        Return True
    End Function

    ''' <summary>
    ''' Takes no arguments, so which rows count as unselected is decided entirely inside
    ''' DLDynamicControl. The True result only means no exception was thrown.
    ''' </summary>
    Public Shared Function DeleteFormsUnselectedControls() As Boolean
        DLDynamicControl.DeleteFormsUnselectedControls()
        Return True
    End Function
End Class
