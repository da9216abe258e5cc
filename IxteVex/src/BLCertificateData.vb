' Carries one certificate record between the PI_CertificateData database entity and its callers,
' and holds the queries and saves for that record. Reads go through
' GetCertificateDataByExecutionId, which filters the active rows of a checklist execution and
' projects them through GetData into this class. Writes go the other way, through
' convertBusinessToData and then DLCertificateData.SaveOrUpdate. SaveOrUpdateCertificate chooses
' between retiring an approved active row and overwriting an unapproved one, while
' SetInActiveCertificateDataLogging only retires. The methods act on their arguments rather than
' on the instance they are called on, so any instance can serve as the service object.
Imports BralaVex

''' <summary>
''' Every public property carries DataMember, so all of them travel when the object is serialized
''' through this data contract; the private backing fields are not marked.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class BLCertificateData
    Inherits BaseBusiness

#Region "Business Properties"

#Region "PI_CertificateData"

    ''' <summary>
    ''' Primary key of the row, where 0 marks a certificate not yet stored. SaveOrUpdateCertificate
    ''' sets it to 0 or to an existing row's ID, then replaces it with the value SaveOrUpdate
    ''' returns.
    ''' </summary>
    Private _dbID As Long
    <Runtime.Serialization.DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Checklist execution the certificate belongs to. GetCertificateDataByExecutionId finds the
    ''' current row by this value, and so does SaveOrUpdateCertificate.
    ''' </summary>
    Private _dbID_PI_ChecklistExecution As Long
    <Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_ChecklistExecution() As Long
        Get
            Return _dbID_PI_ChecklistExecution
        End Get
        Set(ByVal value As Long)
            _dbID_PI_ChecklistExecution = value
        End Set
    End Property

    ''' <summary>
    ''' HasValue means the certificate has been approved. SaveOrUpdateCertificate reads it on the
    ''' incoming object, where a value skips the lookup entirely. It also reads it on the stored
    ''' active row, where a value makes that row be retired instead of overwritten.
    ''' </summary>
    Private _dbEmployeeId_DormeVelEmployeeBasics_Approved As Nullable(Of Long) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbEmployeeId_DormeVelEmployeeBasics_Approved() As Nullable(Of Long)
        Get
            Return _dbEmployeeId_DormeVelEmployeeBasics_Approved
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbEmployeeId_DormeVelEmployeeBasics_Approved = value
        End Set
    End Property

    Private _dbScheduleCode As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbScheduleCode() As String
        Get
            Return _dbScheduleCode
        End Get
        Set(ByVal value As String)
            _dbScheduleCode = value
        End Set
    End Property

    Private _dbCompanyName As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyName() As String
        Get
            Return _dbCompanyName
        End Get
        Set(ByVal value As String)
            _dbCompanyName = value
        End Set
    End Property

    Private _dbCompanyAddress As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyAddress() As String
        Get
            Return _dbCompanyAddress
        End Get
        Set(ByVal value As String)
            _dbCompanyAddress = value
        End Set
    End Property

    Private _dbCompanyPostalCode As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyPostalCode() As String
        Get
            Return _dbCompanyPostalCode
        End Get
        Set(ByVal value As String)
            _dbCompanyPostalCode = value
        End Set
    End Property

    Private _dbCompanyLocalidade As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyLocalidade() As String
        Get
            Return _dbCompanyLocalidade
        End Get
        Set(ByVal value As String)
            _dbCompanyLocalidade = value
        End Set
    End Property

    Private _dbCompanyTelephone As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyTelephone() As String
        Get
            Return _dbCompanyTelephone
        End Get
        Set(ByVal value As String)
            _dbCompanyTelephone = value
        End Set
    End Property

    Private _dbCompanyLicense As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyLicense() As String
        Get
            Return _dbCompanyLicense
        End Get
        Set(ByVal value As String)
            _dbCompanyLicense = value
        End Set
    End Property

    Private _dbCompanyLicenseNumber As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCompanyLicenseNumber() As String
        Get
            Return _dbCompanyLicenseNumber
        End Get
        Set(ByVal value As String)
            _dbCompanyLicenseNumber = value
        End Set
    End Property

    Private _dbClientName As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property

    Private _dbClientAddress As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbClientAddress() As String
        Get
            Return _dbClientAddress
        End Get
        Set(ByVal value As String)
            _dbClientAddress = value
        End Set
    End Property

    Private _dbClientPostalCode As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbClientPostalCode() As String
        Get
            Return _dbClientPostalCode
        End Get
        Set(ByVal value As String)
            _dbClientPostalCode = value
        End Set
    End Property

    Private _dbClientLocalidade As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbClientLocalidade() As String
        Get
            Return _dbClientLocalidade
        End Get
        Set(ByVal value As String)
            _dbClientLocalidade = value
        End Set
    End Property

    Private _dbClientTelephone As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbClientTelephone() As String
        Get
            Return _dbClientTelephone
        End Get
        Set(ByVal value As String)
            _dbClientTelephone = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the date is unknown; Nullable keeps that case distinct from DateTime.MinValue.
    ''' </summary>
    Private _dbInspectionDate As Nullable(Of DateTime) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbInspectionDate() As Nullable(Of DateTime)
        Get
            Return _dbInspectionDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbInspectionDate = value
        End Set
    End Property

    Private _dbTechnicianProfile As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbTechnicianProfile() As String
        Get
            Return _dbTechnicianProfile
        End Get
        Set(ByVal value As String)
            _dbTechnicianProfile = value
        End Set
    End Property

    Private _dbTechnicianName As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbTechnicianName() As String
        Get
            Return _dbTechnicianName
        End Get
        Set(ByVal value As String)
            _dbTechnicianName = value
        End Set
    End Property

    Private _dbTechnicianLicense As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbTechnicianLicense() As String
        Get
            Return _dbTechnicianLicense
        End Get
        Set(ByVal value As String)
            _dbTechnicianLicense = value
        End Set
    End Property

    Private _dbInspectionType As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbInspectionType() As String
        Get
            Return _dbInspectionType
        End Get
        Set(ByVal value As String)
            _dbInspectionType = value
        End Set
    End Property

    Private _dbApprovedBy As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbApprovedBy() As String
        Get
            Return _dbApprovedBy
        End Get
        Set(ByVal value As String)
            _dbApprovedBy = value
        End Set
    End Property

    Private _dbInspectionTypeId As Nullable(Of Long) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbInspectionTypeId() As Nullable(Of Long)
        Get
            Return _dbInspectionTypeId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbInspectionTypeId = value
        End Set
    End Property

    Private _dbCertificateNumber As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCertificateNumber() As String
        Get
            Return _dbCertificateNumber
        End Get
        Set(ByVal value As String)
            _dbCertificateNumber = value
        End Set
    End Property

    Private _dbCertificateApprovedDate As Nullable(Of DateTime) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbCertificateApprovedDate() As Nullable(Of DateTime)
        Get
            Return _dbCertificateApprovedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCertificateApprovedDate = value
        End Set
    End Property

    Private _dbValidPeriod As Nullable(Of Integer) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbValidPeriod() As Nullable(Of Integer)
        Get
            Return _dbValidPeriod
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbValidPeriod = value
        End Set
    End Property

    ''' <summary>
    ''' Three-state flag. GetCertificateDataByExecutionId finds only rows whose Active is True.
    ''' False marks a retired version, and Nothing matches neither filter.
    ''' </summary>
    Private _dbActive As Nullable(Of Boolean) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbActive() As Nullable(Of Boolean)
        Get
            Return _dbActive
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbActive = value
        End Set
    End Property

    Private _dbCreatedUserId As Nullable(Of Long) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    Private _dbCreatedDate As Nullable(Of DateTime) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Long) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime) = Nothing
    <Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sits outside the PI_CertificateData region but is still mapped to the BookMarkText column in
    ''' both conversion methods, like the version number below.
    ''' </summary>
    Private _dbBookMarkText As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbBookMarkText() As String
        Get
            Return _dbBookMarkText
        End Get
        Set(ByVal value As String)
            _dbBookMarkText = value
        End Set
    End Property

    Private _dbCertificateVersionNumber As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbCertificateVersionNumber() As String
        Get
            Return _dbCertificateVersionNumber
        End Get
        Set(ByVal value As String)
            _dbCertificateVersionNumber = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the active certificate for an execution, or Nothing when none exists. FirstOrDefault
    ''' runs the query while the context is still open inside Using; returning the unexecuted
    ''' IQueryable would fail once the context is disposed. If several active rows match, the first
    ''' one the database returns is taken.
    ''' </summary>
    Public Function GetCertificateDataByExecutionId(ByVal executionId As Long) As BLCertificateData
        Using objContext As New BrareVio
            Return GetData(From CD In objContext.PI_CertificateDatas
                        Where CD.ID_PI_ChecklistExecution = executionId AndAlso CD.Active = True).FirstOrDefault
        End Using
    End Function

    ''' <summary>
    ''' Returns the stored ID of the saved row. If the existing active version is approved, it
    ''' is retired and a new row is inserted. If that version is unapproved, it is overwritten.
    ''' Any exception is logged and rethrown.
    ''' </summary>
    Public Function SaveOrUpdateCertificate(ByVal pCertificate As BLCertificateData) As Long
        Try


            Dim objCertificate As New PI_CertificateData

            Dim bl As New BLCertificateData
            Dim objData As New DLCertificateData

            ' Only an unapproved incoming certificate triggers the lookup. When an approver is
            ' already set, pCertificate.dbID is used exactly as the caller supplied it.
            If (Not pCertificate.dbEmployeeId_DormeVelEmployeeBasics_Approved.HasValue) Then
                bl = GetCertificateDataByExecutionId(pCertificate.dbID_PI_ChecklistExecution)

                ' With no active row for the execution, control reaches the outer Else, which sets
                ' the ID to 0 so that a new row is written.
                If (bl IsNot Nothing) Then
                    If (bl.dbEmployeeId_DormeVelEmployeeBasics_Approved.HasValue) Then

                        ' Example: execution 42 has active row 7, approved by employee 15. Row 7
                        ' is copied and saved with Active False, and the incoming dbID becomes 0.
                        ' The save below then writes a new row, and row 7 stays as a retired
                        ' version.
                        objCertificate = convertBusinessToData(bl)
                        objCertificate.Active = False
                        objData.SaveOrUpdate(objCertificate)
                        pCertificate.dbID = 0
                    Else
                        If (bl IsNot Nothing) Then
                            ' Example: row 7 is unapproved, so the incoming certificate takes ID
                            ' 7. The save below then writes over that row instead of adding one.
                            pCertificate.dbID = bl.dbID
                        Else
                            pCertificate.dbID = 0
                        End If
                    End If
                Else
                    If (bl IsNot Nothing) Then
                        pCertificate.dbID = bl.dbID
                    Else
                        pCertificate.dbID = 0
                    End If
                End If
            End If

            ' Conversion has to come after the ID is settled, because the entity takes its ID from
            ' pCertificate.dbID at this point.
            objCertificate = New PI_CertificateData()
            ' Every field, Active included, comes from pCertificate, and nothing in this method
            ' sets Active. The caller's value therefore decides whether
            ' GetCertificateDataByExecutionId later finds the saved row.
            objCertificate = convertBusinessToData(pCertificate)

            ' ID 0 marks a new row, so the creating user is set; otherwise the modifying user is
            ' set. convertBusinessToData has already copied both, so this assignment only repeats
            ' the one that applies.
            If objCertificate.ID = 0 Then
                objCertificate.CreatedUserId = pCertificate.dbCreatedUserId
            Else
                objCertificate.ModifiedUserId = pCertificate.dbModifiedUserId
            End If
            ' The value SaveOrUpdate returns is written back to pCertificate, so the caller's
            ' object also carries the stored ID afterwards.
            pCertificate.dbID = objData.SaveOrUpdate(objCertificate)
            Return pCertificate.dbID
        Catch ex As Exception
            ' Only the message text is logged. Throw then rethrows the original exception with its
            ' stack trace, unlike SetInActiveCertificateDataLogging, which swallows the exception.
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLCertificateData Class in SaveOrUpdateCertificate() " & ex.Message, "")
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Builds a fresh entity field by field, with no lookup of the existing row. A column added to
    ''' PI_CertificateData must be added both here and in GetData, or it is dropped on save or on
    ''' read.
    ''' </summary>
    Private Function convertBusinessToData(ByVal pCertificate As BLCertificateData) As PI_CertificateData
        Dim objCertificate As New PI_CertificateData With {
            .ID = pCertificate.dbID,
            .ID_PI_ChecklistExecution = pCertificate.dbID_PI_ChecklistExecution,
            .EmployeeId_DormeVelEmployeeBasics_Approved = pCertificate.dbEmployeeId_DormeVelEmployeeBasics_Approved,
            .ScheduleCode = pCertificate.dbScheduleCode,
            .CompanyName = pCertificate.dbCompanyName,
            .CompanyAddress = pCertificate.dbCompanyAddress,
            .CompanyPostalCode = pCertificate.dbCompanyPostalCode,
            .CompanyLocalidade = pCertificate.dbCompanyLocalidade,
            .CompanyTelephone = pCertificate.dbCompanyTelephone,
            .CompanyLicense = pCertificate.dbCompanyLicense,
            .CompanyLicenseNumber = pCertificate.dbCompanyLicenseNumber,
            .ClientName = pCertificate.dbClientName,
            .ClientAddress = pCertificate.dbClientAddress,
            .ClientPostalCode = pCertificate.dbClientPostalCode,
            .ClientLocalidade = pCertificate.dbClientLocalidade,
            .ClientTelephone = pCertificate.dbClientTelephone,
            .InspectionDate = pCertificate.dbInspectionDate,
            .TechnicianProfile = pCertificate.dbTechnicianProfile,
            .TechnicianName = pCertificate.dbTechnicianName,
            .TechnicianLicense = pCertificate.dbTechnicianLicense,
            .InspectionType = pCertificate.dbInspectionType,
            .ApprovedBy = pCertificate.dbApprovedBy,
            .InspectionTypeId = pCertificate.dbInspectionTypeId,
            .CertificateNumber = pCertificate.dbCertificateNumber,
            .CertificateApprovedDate = pCertificate.dbCertificateApprovedDate,
            .ValidPeriod = pCertificate.dbValidPeriod,
            .Active = pCertificate.dbActive,
            .CreatedUserId = pCertificate.dbCreatedUserId,
            .CreatedDate = pCertificate.dbCreatedDate,
            .ModifiedUserId = pCertificate.dbModifiedUserId,
            .ModifiedDate = pCertificate.dbModifiedDate,
            .BookMarkText = pCertificate.dbBookMarkText,
            .CertificateVersionNumber = pCertificate.dbCertificateVersionNumber
        }

        Return objCertificate
    End Function

    ''' <summary>
    ''' The projection stays an IQueryable, so the provider translates the With initializer and it
    ''' runs only when the caller enumerates. That enumeration must happen while the context behind
    ''' iqEntity is still open, as GetCertificateDataByExecutionId does.
    ''' </summary>
    Public Function GetData(ByVal iqEntity As IQueryable(Of PI_CertificateData)) As IQueryable(Of BLCertificateData)
        Return From a In iqEntity Select New BLCertificateData() With {
                .dbID = a.ID,
                .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution,
                .dbEmployeeId_DormeVelEmployeeBasics_Approved = a.EmployeeId_DormeVelEmployeeBasics_Approved,
                .dbScheduleCode = a.ScheduleCode,
                .dbCompanyName = a.CompanyName,
                .dbCompanyAddress = a.CompanyAddress,
                .dbCompanyPostalCode = a.CompanyPostalCode,
                .dbCompanyLocalidade = a.CompanyLocalidade,
                .dbCompanyTelephone = a.CompanyTelephone,
                .dbCompanyLicense = a.CompanyLicense,
                .dbCompanyLicenseNumber = a.CompanyLicenseNumber,
                .dbClientName = a.ClientName,
                .dbClientAddress = a.ClientAddress,
                .dbClientPostalCode = a.ClientPostalCode,
                .dbClientLocalidade = a.ClientLocalidade,
                .dbClientTelephone = a.ClientTelephone,
                .dbInspectionDate = a.InspectionDate,
                .dbTechnicianProfile = a.TechnicianProfile,
                .dbTechnicianName = a.TechnicianName,
                .dbTechnicianLicense = a.TechnicianLicense,
                .dbInspectionType = a.InspectionType,
                .dbApprovedBy = a.ApprovedBy,
                .dbInspectionTypeId = a.InspectionTypeId,
                .dbCertificateNumber = a.CertificateNumber,
                .dbCertificateApprovedDate = a.CertificateApprovedDate,
                .dbValidPeriod = a.ValidPeriod,
                .dbActive = a.Active,
                .dbCreatedUserId = a.CreatedUserId,
                .dbCreatedDate = a.CreatedDate,
                .dbModifiedUserId = a.ModifiedUserId,
                .dbModifiedDate = a.ModifiedDate,
                .dbBookMarkText = a.BookMarkText,
                .dbCertificateVersionNumber = a.CertificateVersionNumber
            }
    End Function

    ''' <summary>
    ''' Retires the active certificate of an execution by saving a copy of it with Active False, and
    ''' returns True when one was found. If no row is active, or an exception is caught and logged,
    ''' the function ends without Return and yields False, the Boolean default. Exceptions are not
    ''' rethrown.
    ''' </summary>
    Public Function SetInActiveCertificateDataLogging(ByVal executionId As Long) As Boolean
        Try


            Using objContext As New BrareVio

            Dim objCertificate As New PI_CertificateData

            Dim bl As New BLCertificateData
            Dim objData As New DLCertificateData
            ' This lookup opens its own BrareVio context and applies the same Active = True filter
            ' as SaveOrUpdateCertificate does.
            bl = GetCertificateDataByExecutionId(executionId)

            If (bl IsNot Nothing) Then
                ' The copy keeps the row's ID, so saving it changes that row rather than adding
                ' one. Afterwards, GetCertificateDataByExecutionId finds no active row for the
                ' execution until SaveOrUpdateCertificate writes a new one.
                objCertificate = convertBusinessToData(bl)
                objCertificate.Active = False
                objData.SaveOrUpdate(objCertificate)
                Return True
            End If
            End Using
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLCertificateData Class in SetInActiveCertificateData() " & ex.Message, "")
        End Try


    End Function

#End Region

End Class
