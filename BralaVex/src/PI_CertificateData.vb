''' <summary>
''' Maps one row of the dbo.PI_CertificateData table as a LINQ to SQL entity holding certificate
''' details: company, client, technician, inspection, approval, numbering and audit columns. Every
''' column setter first compares the new value with the stored one and does nothing when they match.
''' When they differ it raises PropertyChanging before writing and PropertyChanged with the property
''' name after, which is how a DataContext records original values and marks the row dirty. Two
''' many-to-one links, to a checklist execution and to the approving employee, pair a raw key field
''' with an EntityRef. Their setters keep key and reference in step and update the parent's
''' collection. A one-to-many EntitySet of PI_CertificateParseData rows uses attach and detach
''' callbacks to set each child's back-reference.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CertificateData")> _
Public Class PI_CertificateData
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    

    ''' <summary>
    ''' Primary key. It holds 0 on a new object until insert, when AutoSync.OnInsert copies the
    ''' database-generated identity value back into this field.
    ''' </summary>
    Private _ID As Long
    
    ''' <summary>
    ''' Raw foreign key to the checklist execution, mirrored by _PI_ChecklistExecution. The
    ''' association setter writes this field directly, so that path skips the guard in the
    ''' ID_PI_ChecklistExecution property.
    ''' </summary>
    Private _ID_PI_ChecklistExecution As Long
    
    ''' <summary>
    ''' Nullable foreign key of the approving employee, where Nothing means no approver is linked.
    ''' It is kept equal to the EmployeeId of _DormeVelEmployeeBasic whenever that reference is
    ''' assigned through its property.
    ''' </summary>
    Private _EmployeeId_DormeVelEmployeeBasics_Approved As System.Nullable(Of Integer)
    
    Private _ScheduleCode As String
    
    Private _CompanyName As String
    
    Private _CompanyAddress As String
    
    Private _CompanyPostalCode As String
    
    Private _CompanyLocalidade As String
    
    Private _CompanyTelephone As String
    
    Private _CompanyLicense As String
    
    Private _CompanyLicenseNumber As String
    
    Private _ClientName As String
    
    Private _ClientAddress As String
    
    Private _ClientPostalCode As String
    
    Private _ClientLocalidade As String
    
    Private _ClientTelephone As String
    
    ''' <summary>
    ''' Mapped to a SQL Date column, unlike CertificateApprovedDate and the audit dates, which are
    ''' DateTime. Any time of day set here is not kept by the database.
    ''' </summary>
    Private _InspectionDate As System.Nullable(Of Date)
    
    Private _TechnicianProfile As String
    
    Private _TechnicianName As String
    
    Private _TechnicianLicense As String
    
    Private _InspectionType As String
    
    Private _ApprovedBy As String
    
    Private _InspectionTypeId As System.Nullable(Of Long)
    
    Private _CertificateNumber As String
    
    Private _CertificateApprovedDate As System.Nullable(Of Date)
    
    Private _ValidPeriod As System.Nullable(Of Integer)
    
    Private _Active As System.Nullable(Of Boolean)
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreatedDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _BookMarkText As String
    
    Private _CertificateVersionNumber As String
    
    ''' <summary>
    ''' Child rows whose ID_PI_CertificateData equals this row's ID. The constructor creates it
    ''' once, and the property setter only refills it, so its callbacks stay wired for the object's
    ''' lifetime.
    ''' </summary>
    Private _PI_CertificateParseDatas As System.Data.Linq.EntitySet(Of PI_CertificateParseData)
    
    ''' <summary>
    ''' Holder for the parent checklist execution. HasLoadedOrAssignedValue stays false until the
    ''' entity is loaded or assigned, and the key property checks it.
    ''' </summary>
    Private _PI_ChecklistExecution As System.Data.Linq.EntityRef(Of PI_ChecklistExecution)
    
    ''' <summary>
    ''' Holder for the approving employee, used the same way as _PI_ChecklistExecution.
    ''' </summary>
    Private _DormeVelEmployeeBasic As System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New
        ' The two callbacks run whenever a child is added to or removed from the set, including
        ' through Assign. The child's PI_CertificateData reference therefore follows the
        ' collection without extra calls from the caller.
        Me._PI_CertificateParseDatas = New System.Data.Linq.EntitySet(Of PI_CertificateParseData)(AddressOf Me.attach_PI_CertificateParseDatas, AddressOf Me.detach_PI_CertificateParseDatas)
        ' Resets the EntityRef structure to its default: no entity, and HasLoadedOrAssignedValue
        ' false. This means the key properties may be set freely on a new object until the
        ' reference is assigned.
        Me._PI_ChecklistExecution = Nothing
        Me._DormeVelEmployeeBasic = Nothing
    End Sub
    
    ''' <summary>
    ''' Generated by the database (IsDbGenerated). The setter only notifies and stores when the
    ''' value differs, so assigning the current value leaves change tracking untouched.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Comparing first keeps an unchanged assignment from raising PropertyChanging, which
            ' would otherwise make the tracker treat the row as modified.
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")> _
    Public Property ID_PI_ChecklistExecution() As Long
        Get
            Return Me._ID_PI_ChecklistExecution
        End Get
        Set
            If ((Me._ID_PI_ChecklistExecution = value)  _
                        = false) Then
                ' Once the parent reference is loaded or assigned, changing only the key would
                ' leave it pointing at a different row than the entity. For example, key 7 with an
                ' entity whose ID is 5. The change must go through PI_ChecklistExecution instead.
                If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                ' PropertyChanging is raised before the field is written so that a tracker
                ' listening to it can capture the old value first.
                Me.SendPropertyChanging
                Me._ID_PI_ChecklistExecution = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecution")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics_Approved", DbType:="Int")> _
    Public Property EmployeeId_DormeVelEmployeeBasics_Approved() As System.Nullable(Of Integer)
        Get
            Return Me._EmployeeId_DormeVelEmployeeBasics_Approved
        End Get
        Set
            ' Nullable.Equals treats two Nothing values as equal and Nothing versus 0 as
            ' different. Setting Nothing when already Nothing is a no-op, while Nothing to 0
            ' counts as a change.
            If (Me._EmployeeId_DormeVelEmployeeBasics_Approved.Equals(value) = false) Then
                ' The same rule applies to the approving employee. After DormeVelEmployeeBasic is
                ' loaded or assigned, change the approver through that property, not through this
                ' key.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._EmployeeId_DormeVelEmployeeBasics_Approved = value
                Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics_Approved")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleCode", DbType:="VarChar(30)")> _
    Public Property ScheduleCode() As String
        Get
            Return Me._ScheduleCode
        End Get
        Set
            ' String.Equals is ordinal and case-sensitive. "abc" to "ABC" is a change, and so is
            ' Nothing to an empty string. No length check against VarChar(30) is made here.
            If (String.Equals(Me._ScheduleCode, value) = false) Then
                Me.SendPropertyChanging
                Me._ScheduleCode = value
                Me.SendPropertyChanged("ScheduleCode")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Like every plain string column below, this follows the ScheduleCode pattern; only the column
    ''' name and DbType size differ.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyName", DbType:="VarChar(50)")> _
    Public Property CompanyName() As String
        Get
            Return Me._CompanyName
        End Get
        Set
            If (String.Equals(Me._CompanyName, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyName = value
                Me.SendPropertyChanged("CompanyName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyAddress", DbType:="VarChar(100)")> _
    Public Property CompanyAddress() As String
        Get
            Return Me._CompanyAddress
        End Get
        Set
            If (String.Equals(Me._CompanyAddress, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyAddress = value
                Me.SendPropertyChanged("CompanyAddress")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyPostalCode", DbType:="VarChar(50)")> _
    Public Property CompanyPostalCode() As String
        Get
            Return Me._CompanyPostalCode
        End Get
        Set
            If (String.Equals(Me._CompanyPostalCode, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyPostalCode = value
                Me.SendPropertyChanged("CompanyPostalCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyLocalidade", DbType:="VarChar(20)")> _
    Public Property CompanyLocalidade() As String
        Get
            Return Me._CompanyLocalidade
        End Get
        Set
            If (String.Equals(Me._CompanyLocalidade, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyLocalidade = value
                Me.SendPropertyChanged("CompanyLocalidade")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyTelephone", DbType:="VarChar(20)")> _
    Public Property CompanyTelephone() As String
        Get
            Return Me._CompanyTelephone
        End Get
        Set
            If (String.Equals(Me._CompanyTelephone, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyTelephone = value
                Me.SendPropertyChanged("CompanyTelephone")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyLicense", DbType:="VarChar(50)")> _
    Public Property CompanyLicense() As String
        Get
            Return Me._CompanyLicense
        End Get
        Set
            If (String.Equals(Me._CompanyLicense, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyLicense = value
                Me.SendPropertyChanged("CompanyLicense")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyLicenseNumber", DbType:="VarChar(100)")> _
    Public Property CompanyLicenseNumber() As String
        Get
            Return Me._CompanyLicenseNumber
        End Get
        Set
            If (String.Equals(Me._CompanyLicenseNumber, value) = false) Then
                Me.SendPropertyChanging
                Me._CompanyLicenseNumber = value
                Me.SendPropertyChanged("CompanyLicenseNumber")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientName", DbType:="VarChar(50)")> _
    Public Property ClientName() As String
        Get
            Return Me._ClientName
        End Get
        Set
            If (String.Equals(Me._ClientName, value) = false) Then
                Me.SendPropertyChanging
                Me._ClientName = value
                Me.SendPropertyChanged("ClientName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientAddress", DbType:="VarChar(150)")> _
    Public Property ClientAddress() As String
        Get
            Return Me._ClientAddress
        End Get
        Set
            If (String.Equals(Me._ClientAddress, value) = false) Then
                Me.SendPropertyChanging
                Me._ClientAddress = value
                Me.SendPropertyChanged("ClientAddress")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientPostalCode", DbType:="VarChar(20)")> _
    Public Property ClientPostalCode() As String
        Get
            Return Me._ClientPostalCode
        End Get
        Set
            If (String.Equals(Me._ClientPostalCode, value) = false) Then
                Me.SendPropertyChanging
                Me._ClientPostalCode = value
                Me.SendPropertyChanged("ClientPostalCode")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientLocalidade", DbType:="VarChar(50)")> _
    Public Property ClientLocalidade() As String
        Get
            Return Me._ClientLocalidade
        End Get
        Set
            If (String.Equals(Me._ClientLocalidade, value) = false) Then
                Me.SendPropertyChanging
                Me._ClientLocalidade = value
                Me.SendPropertyChanged("ClientLocalidade")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientTelephone", DbType:="VarChar(20)")> _
    Public Property ClientTelephone() As String
        Get
            Return Me._ClientTelephone
        End Get
        Set
            If (String.Equals(Me._ClientTelephone, value) = false) Then
                Me.SendPropertyChanging
                Me._ClientTelephone = value
                Me.SendPropertyChanged("ClientTelephone")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Date columns use the Nullable.Equals comparison, so Nothing and a real date are always
    ''' treated as different values.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionDate", DbType:="Date")> _
    Public Property InspectionDate() As System.Nullable(Of Date)
        Get
            Return Me._InspectionDate
        End Get
        Set
            If (Me._InspectionDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InspectionDate = value
                Me.SendPropertyChanged("InspectionDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicianProfile", DbType:="VarChar(100)")> _
    Public Property TechnicianProfile() As String
        Get
            Return Me._TechnicianProfile
        End Get
        Set
            If (String.Equals(Me._TechnicianProfile, value) = false) Then
                Me.SendPropertyChanging
                Me._TechnicianProfile = value
                Me.SendPropertyChanged("TechnicianProfile")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicianName", DbType:="VarChar(50)")> _
    Public Property TechnicianName() As String
        Get
            Return Me._TechnicianName
        End Get
        Set
            If (String.Equals(Me._TechnicianName, value) = false) Then
                Me.SendPropertyChanging
                Me._TechnicianName = value
                Me.SendPropertyChanged("TechnicianName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicianLicense", DbType:="VarChar(50)")> _
    Public Property TechnicianLicense() As String
        Get
            Return Me._TechnicianLicense
        End Get
        Set
            If (String.Equals(Me._TechnicianLicense, value) = false) Then
                Me.SendPropertyChanging
                Me._TechnicianLicense = value
                Me.SendPropertyChanged("TechnicianLicense")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' NVarChar stores Unicode text. The VarChar columns around it are stored in the database's
    ''' code page.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionType", DbType:="NVarChar(200)")> _
    Public Property InspectionType() As String
        Get
            Return Me._InspectionType
        End Get
        Set
            If (String.Equals(Me._InspectionType, value) = false) Then
                Me.SendPropertyChanging
                Me._InspectionType = value
                Me.SendPropertyChanged("InspectionType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApprovedBy", DbType:="VarChar(50)")> _
    Public Property ApprovedBy() As String
        Get
            Return Me._ApprovedBy
        End Get
        Set
            If (String.Equals(Me._ApprovedBy, value) = false) Then
                Me.SendPropertyChanging
                Me._ApprovedBy = value
                Me.SendPropertyChanged("ApprovedBy")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A bare nullable number with no association mapped in this class, so no reference guard
    ''' applies to it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionTypeId", DbType:="BigInt")> _
    Public Property InspectionTypeId() As System.Nullable(Of Long)
        Get
            Return Me._InspectionTypeId
        End Get
        Set
            If (Me._InspectionTypeId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._InspectionTypeId = value
                Me.SendPropertyChanged("InspectionTypeId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateNumber", DbType:="VarChar(30)")> _
    Public Property CertificateNumber() As String
        Get
            Return Me._CertificateNumber
        End Get
        Set
            If (String.Equals(Me._CertificateNumber, value) = false) Then
                Me.SendPropertyChanging
                Me._CertificateNumber = value
                Me.SendPropertyChanged("CertificateNumber")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A DateTime column, so unlike InspectionDate the time of day is kept.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateApprovedDate", DbType:="DateTime")> _
    Public Property CertificateApprovedDate() As System.Nullable(Of Date)
        Get
            Return Me._CertificateApprovedDate
        End Get
        Set
            If (Me._CertificateApprovedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CertificateApprovedDate = value
                Me.SendPropertyChanged("CertificateApprovedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Nullable Int. Nothing and 0 are distinct values and stored distinctly.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidPeriod", DbType:="Int")> _
    Public Property ValidPeriod() As System.Nullable(Of Integer)
        Get
            Return Me._ValidPeriod
        End Get
        Set
            If (Me._ValidPeriod.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ValidPeriod = value
                Me.SendPropertyChanged("ValidPeriod")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Nullable Bit column, so it can hold True, False or Nothing. Comparing with Nullable.Equals
    ''' makes Nothing to False a change.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")> _
    Public Property Active() As System.Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set
            If (Me._Active.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Active = value
                Me.SendPropertyChanged("Active")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The four audit columns are ordinary values set by callers. Nothing in this class fills them
    ''' automatically on insert or update.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set
            If (Me._CreatedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set
            If (Me._CreatedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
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
    ''' NVarChar(200) like InspectionType, so Unicode text is kept.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookMarkText", DbType:="NVarChar(200)")> _
    Public Property BookMarkText() As String
        Get
            Return Me._BookMarkText
        End Get
        Set
            If (String.Equals(Me._BookMarkText, value) = false) Then
                Me.SendPropertyChanging
                Me._BookMarkText = value
                Me.SendPropertyChanged("BookMarkText")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateVersionNumber", DbType:="NVarChar(10)")> _
    Public Property CertificateVersionNumber() As String
        Get
            Return Me._CertificateVersionNumber
        End Get
        Set
            If (String.Equals(Me._CertificateVersionNumber, value) = false) Then
                Me.SendPropertyChanging
                Me._CertificateVersionNumber = value
                Me.SendPropertyChanged("CertificateVersionNumber")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' One-to-many link in which this row's ID is matched to each child's ID_PI_CertificateData.
    ''' IsForeignKey is absent, so this side is the parent.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_CertificateData_PI_CertificateParseData", Storage:="_PI_CertificateParseDatas", ThisKey:="ID", OtherKey:="ID_PI_CertificateData")> _
    Public Property PI_CertificateParseDatas() As System.Data.Linq.EntitySet(Of PI_CertificateParseData)
        Get
            Return Me._PI_CertificateParseDatas
        End Get
        Set
            ' Assign replaces the set's contents in place instead of swapping the field. The
            ' removed and added items then pass through the detach and attach callbacks, which
            ' clear or set their back-references.
            Me._PI_CertificateParseDatas.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Many-to-one link to the parent execution; it is the side that holds the key (IsForeignKey).
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_CertificateData", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)> _
    Public Property PI_ChecklistExecution() As PI_ChecklistExecution
        Get
            Return Me._PI_ChecklistExecution.Entity
        End Get
        Set
            Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
            ' The body also runs when the reference has never been loaded or assigned. The first
            ' assignment, even of Nothing, therefore marks it assigned and writes the key.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removing this row from the old parent's
                    ' collection. Any call back into this setter from that collection then sees
                    ' Nothing equal to Nothing and stops at the check above.
                    Me._PI_ChecklistExecution.Entity = Nothing
                    previousValue.PI_CertificateDatas.Remove(Me)
                End If
                ' The new entity is stored before this row is added to its collection, for the
                ' same reason: a call back into this setter finds the value already in place and
                ' does nothing.
                Me._PI_ChecklistExecution.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_CertificateDatas.Add(Me)
                    ' Keeps the raw key equal to the parent's ID. For example, assigning an
                    ' execution with ID 42 sets the key to 42. The field is written directly
                    ' because the key property would now throw, since the reference is assigned.
                    Me._ID_PI_ChecklistExecution = value.ID
                Else
                    ' CType(Nothing, Long) is 0. The column is NOT NULL, so a certificate detached
                    ' from its execution carries key 0 rather than a null.
                    Me._ID_PI_ChecklistExecution = CType(Nothing,Long)
                End If
                Me.SendPropertyChanged("PI_ChecklistExecution")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Many-to-one link to the approving employee, in which
    ''' EmployeeId_DormeVelEmployeeBasics_Approved is matched to the employee's EmployeeId.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_CertificateData", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics_Approved", OtherKey:="EmployeeId", IsForeignKey:=true)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The same clear-then-remove order as for the checklist execution, so a call back
                ' into this setter from the employee's collection ends at the equality check.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.PI_CertificateDatas.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_CertificateDatas.Add(Me)
                    ' Copies the employee's EmployeeId into the nullable key. For example, an
                    ' employee with EmployeeId 15 gives a key of 15.
                    Me._EmployeeId_DormeVelEmployeeBasics_Approved = value.EmployeeId
                Else
                    ' The key here is nullable, so unlinking the approver stores Nothing rather
                    ' than the 0 used for the checklist execution key.
                    Me._EmployeeId_DormeVelEmployeeBasics_Approved = CType(Nothing,System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' One shared instance with an empty property name is reused for every changing notification.
    ''' Handlers of PropertyChanging cannot tell from it which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' The test on the event's backing field skips raising the event when no handler is subscribed.
    ''' Being Overridable, a subclass may add behavior before each change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the changing notification, each call builds new arguments carrying the property name,
    ''' so PropertyChanged handlers can tell which member changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called by the EntitySet when a child is added. The parent's changing notification is raised
    ''' first, then the child's back-reference is set, which routes through the child's own
    ''' association setter.
    ''' </summary>
    Private Sub attach_PI_CertificateParseDatas(ByVal entity As PI_CertificateParseData)
        Me.SendPropertyChanging
        entity.PI_CertificateData = Me
    End Sub
    
    ''' <summary>
    ''' Called by the EntitySet when a child is removed. It clears the child's back-reference, with
    ''' the parent's changing notification raised first, as in attach.
    ''' </summary>
    Private Sub detach_PI_CertificateParseDatas(ByVal entity As PI_CertificateParseData)
        Me.SendPropertyChanging
        entity.PI_CertificateData = Nothing
    End Sub
End Class
