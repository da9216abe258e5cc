Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Data.Linq

<Table(Name:="dbo.PI_INSP_IMPORT")> _
Public Class PI_INSP_IMPORT
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _FileCode As String

    Private _FileName As String

    Private _Insp_Success_Count As System.Nullable(Of Integer)

    Private _Insp_Error_Count As System.Nullable(Of Integer)

    Private _Re_Insp_Count As System.Nullable(Of Integer)

    Private _FileStatus As String

    Private _Deleted As System.Nullable(Of Boolean)

    Private _CreatedUserId As Integer

    Private _CreatedDate As System.DateTime

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of System.DateTime)

    Private _ID_PI_Entity As System.Nullable(Of Long)

    Private _PIServiceTypeId_PI_tblMasterserviceType As System.Nullable(Of Integer)

    Private _ServiceTypeId_DormeVelMastserviceType As System.Nullable(Of Integer)

    Private _Insp_ScheduleDate As System.Nullable(Of Date)

    Private _ID_PI_JOBRunner As System.Nullable(Of Long)

    Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)

    Private _ID_Verticals As System.Nullable(Of Long)

    Private _ID_Languages As System.Nullable(Of Long)

    Private _FilePath As String

    Private _Totla_Inspection As System.Nullable(Of Integer)

    Private _PI_INSP_IMPORT_DETAILs As EntitySet(Of PI_INSP_IMPORT_DETAIL)

    Private _Language As EntityRef(Of Language)

    Private _PI_Entity As EntityRef(Of PI_Entity)

    Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    Public Sub New()
        MyBase.New()
        Me._PI_INSP_IMPORT_DETAILs = New EntitySet(Of PI_INSP_IMPORT_DETAIL)(AddressOf Me.attach_PI_INSP_IMPORT_DETAILs, AddressOf Me.detach_PI_INSP_IMPORT_DETAILs)
        Me._Language = New EntityRef(Of Language)()
        Me._PI_Entity = New EntityRef(Of PI_Entity)()
        Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)()
        Me._DormeVelMastserviceType = New EntityRef(Of DormeVelMastserviceType)()
        Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)()
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_FileCode", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)> _
    Public Property FileCode() As String
        Get
            Return Me._FileCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FileCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._FileCode = value
                Me.SendPropertyChanged("FileCode")
            End If
        End Set
    End Property

    <Column(Storage:="_FileName", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property FileName() As String
        Get
            Return Me._FileName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FileName, value) = False) Then
                Me.SendPropertyChanging()
                Me._FileName = value
                Me.SendPropertyChanged("FileName")
            End If
        End Set
    End Property

    <Column(Storage:="_Insp_Success_Count", DbType:="Int")> _
    Public Property Insp_Success_Count() As System.Nullable(Of Integer)
        Get
            Return Me._Insp_Success_Count
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Insp_Success_Count.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Insp_Success_Count = value
                Me.SendPropertyChanged("Insp_Success_Count")
            End If
        End Set
    End Property

    <Column(Storage:="_Insp_Error_Count", DbType:="Int")> _
    Public Property Insp_Error_Count() As System.Nullable(Of Integer)
        Get
            Return Me._Insp_Error_Count
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Insp_Error_Count.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Insp_Error_Count = value
                Me.SendPropertyChanged("Insp_Error_Count")
            End If
        End Set
    End Property

    <Column(Storage:="_Re_Insp_Count", DbType:="Int")> _
    Public Property Re_Insp_Count() As System.Nullable(Of Integer)
        Get
            Return Me._Re_Insp_Count
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Re_Insp_Count.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Re_Insp_Count = value
                Me.SendPropertyChanged("Re_Insp_Count")
            End If
        End Set
    End Property

    <Column(Storage:="_FileStatus", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property FileStatus() As String
        Get
            Return Me._FileStatus
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FileStatus, value) = False) Then
                Me.SendPropertyChanging()
                Me._FileStatus = value
                Me.SendPropertyChanged("FileStatus")
            End If
        End Set
    End Property

    <Column(Storage:="_Deleted", DbType:="Bit")> _
    Public Property Deleted() As System.Nullable(Of Boolean)
        Get
            Return Me._Deleted
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._Deleted.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Deleted = value
                Me.SendPropertyChanged("Deleted")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")> _
    Public Property CreatedUserId() As Integer
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As Integer)
            If ((Me._CreatedUserId = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")> _
    Public Property CreatedDate() As Date
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As Date)
            If ((Me._CreatedDate = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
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

    <Column(Storage:="_ID_PI_Entity", DbType:="BigInt")> _
    Public Property ID_PI_Entity() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_PI_Entity.Equals(value) = False) Then
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Entity = value
                Me.SendPropertyChanged("ID_PI_Entity")
            End If
        End Set
    End Property

    <Column(Storage:="_PIServiceTypeId_PI_tblMasterserviceType", DbType:="Int")> _
    Public Property PIServiceTypeId_PI_tblMasterserviceType() As System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId_PI_tblMasterserviceType
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._PIServiceTypeId_PI_tblMasterserviceType.Equals(value) = False) Then
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._PIServiceTypeId_PI_tblMasterserviceType = value
                Me.SendPropertyChanged("PIServiceTypeId_PI_tblMasterserviceType")
            End If
        End Set
    End Property

    <Column(Storage:="_ServiceTypeId_DormeVelMastserviceType", DbType:="Int")> _
    Public Property ServiceTypeId_DormeVelMastserviceType() As System.Nullable(Of Integer)
        Get
            Return Me._ServiceTypeId_DormeVelMastserviceType
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ServiceTypeId_DormeVelMastserviceType.Equals(value) = False) Then
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ServiceTypeId_DormeVelMastserviceType = value
                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Column(Storage:="_Insp_ScheduleDate", DbType:="DateTime")> _
    Public Property Insp_ScheduleDate() As System.Nullable(Of Date)
        Get
            Return Me._Insp_ScheduleDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._Insp_ScheduleDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Insp_ScheduleDate = value
                Me.SendPropertyChanged("Insp_ScheduleDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_JOBRunner", DbType:="BigInt")> _
    Public Property ID_PI_JOBRunner() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_JOBRunner
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_PI_JOBRunner.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_PI_JOBRunner = value
                Me.SendPropertyChanged("ID_PI_JOBRunner")
            End If
        End Set
    End Property

    <Column(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")> _
    Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
        Get
            Return Me._ClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ClientID_DormeVelClientBasic.Equals(value) = False) Then
                If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ClientID_DormeVelClientBasic = value
                Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_Verticals", DbType:="BigInt")> _
    Public Property ID_Verticals() As System.Nullable(Of Long)
        Get
            Return Me._ID_Verticals
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_Verticals.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ID_Verticals = value
                Me.SendPropertyChanged("ID_Verticals")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_Languages", DbType:="BigInt")> _
    Public Property ID_Languages() As System.Nullable(Of Long)
        Get
            Return Me._ID_Languages
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._ID_Languages.Equals(value) = False) Then
                If Me._Language.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_Languages = value
                Me.SendPropertyChanged("ID_Languages")
            End If
        End Set
    End Property

    <Column(Storage:="_FilePath", DbType:="VarChar(500)")> _
    Public Property FilePath() As String
        Get
            Return Me._FilePath
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FilePath, value) = False) Then
                Me.SendPropertyChanging()
                Me._FilePath = value
                Me.SendPropertyChanged("FilePath")
            End If
        End Set
    End Property

    <Column(Storage:="_Totla_Inspection", DbType:="Int")> _
    Public Property Totla_Inspection() As System.Nullable(Of Integer)
        Get
            Return Me._Totla_Inspection
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._Totla_Inspection.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Totla_Inspection = value
                Me.SendPropertyChanged("Totla_Inspection")
            End If
        End Set
    End Property

    <Association(Name:="PI_INSP_IMPORT_PI_INSP_IMPORT_DETAIL", Storage:="_PI_INSP_IMPORT_DETAILs", ThisKey:="ID", OtherKey:="ID_PI_INSP_IMPORT")> _
    Public Property PI_INSP_IMPORT_DETAILs() As EntitySet(Of PI_INSP_IMPORT_DETAIL)
        Get
            Return Me._PI_INSP_IMPORT_DETAILs
        End Get
        Set(ByVal value As EntitySet(Of PI_INSP_IMPORT_DETAIL))
            Me._PI_INSP_IMPORT_DETAILs.Assign(value)
        End Set
    End Property

    <Association(Name:="Language_PI_INSP_IMPORT", Storage:="_Language", ThisKey:="ID_Languages", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property Language() As Language
        Get
            Return Me._Language.Entity
        End Get
        Set(ByVal value As Language)
            Dim previousValue As Language = Me._Language.Entity
            If ((Object.Equals(previousValue, value) = False) _
                OrElse (Me._Language.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._Language.Entity = Nothing
                    previousValue.PI_INSP_IMPORTs.Remove(Me)
                End If
                Me._Language.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_INSP_IMPORTs.Add(Me)
                    Me._ID_Languages = value.ID
                Else
                    Me._ID_Languages = Nothing
                End If
                Me.SendPropertyChanged("Language")
            End If
        End Set
    End Property

    <Association(Name:="PI_Entity_PI_INSP_IMPORT", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_Entity() As PI_Entity
        Get
            Return Me._PI_Entity.Entity
        End Get
        Set(ByVal value As PI_Entity)
            Dim previousValue As PI_Entity = Me._PI_Entity.Entity
            If ((Object.Equals(previousValue, value) = False) _
                OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._PI_Entity.Entity = Nothing
                    previousValue.PI_INSP_IMPORTs.Remove(Me)
                End If
                Me._PI_Entity.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_INSP_IMPORTs.Add(Me)
                    Me._ID_PI_Entity = value.ID
                Else
                    Me._ID_PI_Entity = Nothing
                End If
                Me.SendPropertyChanged("PI_Entity")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelClientBasic_PI_INSP_IMPORT", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=True)> _
    Public Property DormeVelClientBasic() As DormeVelClientBasic
        Get
            Return Me._DormeVelClientBasic.Entity
        End Get
        Set(ByVal value As DormeVelClientBasic)
            Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
            If ((Object.Equals(previousValue, value) = False) _
                OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._DormeVelClientBasic.Entity = Nothing
                    previousValue.PI_INSP_IMPORTs.Remove(Me)
                End If
                Me._DormeVelClientBasic.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_INSP_IMPORTs.Add(Me)
                    Me._ClientID_DormeVelClientBasic = value.ClientID
                Else
                    Me._ClientID_DormeVelClientBasic = Nothing
                End If
                Me.SendPropertyChanged("DormeVelClientBasic")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastserviceType_PI_INSP_IMPORT", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastserviceType", OtherKey:="ServiceTypeId", IsForeignKey:=True)> _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set(ByVal value As DormeVelMastserviceType)
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            If ((Object.Equals(previousValue, value) = False) _
                OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.PI_INSP_IMPORTs.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_INSP_IMPORTs.Add(Me)
                    Me._ServiceTypeId_DormeVelMastserviceType = value.ServiceTypeId
                Else
                    Me._ServiceTypeId_DormeVelMastserviceType = Nothing
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property

    <Association(Name:="PI_TblMasterServiceType_PI_INSP_IMPORT", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_tblMasterserviceType", OtherKey:="PIServiceTypeId", IsForeignKey:=True)> _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set(ByVal value As PI_TblMasterServiceType)
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            If ((Object.Equals(previousValue, value) = False) _
                OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.PI_INSP_IMPORTs.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_INSP_IMPORTs.Add(Me)
                    Me._PIServiceTypeId_PI_tblMasterserviceType = value.PIServiceTypeId
                Else
                    Me._PIServiceTypeId_PI_tblMasterserviceType = Nothing
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) _
                    = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing) _
                    = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    Private Sub attach_PI_INSP_IMPORT_DETAILs(ByVal entity As PI_INSP_IMPORT_DETAIL)
        Me.SendPropertyChanging()
        entity.PI_INSP_IMPORT = Me
    End Sub

    Private Sub detach_PI_INSP_IMPORT_DETAILs(ByVal entity As PI_INSP_IMPORT_DETAIL)
        Me.SendPropertyChanging()
        entity.PI_INSP_IMPORT = Nothing
    End Sub
End Class
