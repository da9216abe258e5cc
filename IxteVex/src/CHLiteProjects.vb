Imports BralaVex
Imports System.Data.Linq
Imports WELMERIA.Utilities
Imports System.Linq.Dynamic.Core

<System.Runtime.Serialization.DataContractAttribute()>
Partial Public Class CHLiteProjects
    Inherits BaseBusiness


#Region "Properties"
    ''' <summary>
    ''' The backing store is a plain Integer, so the Nullable property below always hands back a
    ''' value that is never Nothing. Until something assigns it, readers see Integer.MaxValue.
    ''' dbProjectServiceId and dbProjectObjectId use the same pattern.
    ''' </summary>
    Private _dbProjectId As Integer = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectId As Nullable(Of Integer)
        Get
            Return New Nullable(Of Integer)(_dbProjectId)
        End Get
        Set(value As Nullable(Of Integer))
            _dbProjectId = value
        End Set
    End Property

    ''' <summary>
    ''' Same non-nullable backing as the project id. This value is one of the three keys
    ''' GetClientProjPI compares against each checklist execution's
    ''' ProjectServiceID_DormeVelProjectServices to find that row's execution.
    ''' </summary>
    Private _dbProjectServiceId As Integer = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectServiceId As Nullable(Of Integer)
        Get
            Return New Nullable(Of Integer)(_dbProjectServiceId)
        End Get
        Set(value As Nullable(Of Integer))
            _dbProjectServiceId = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same plain Integer backing, so it reads Integer.MaxValue until set, and HasValue
    ''' is True even on a fresh object.
    ''' </summary>
    Private _dbProjectObjectId As Integer = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectObjectId As Nullable(Of Integer)
        Get
            Return New Nullable(Of Integer)(_dbProjectObjectId)
        End Get
        Set(value As Nullable(Of Integer))
            _dbProjectObjectId = value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so it reads Nothing until assigned, whereas dbCheckListType and several
    ''' other text fields start as an empty string.
    ''' </summary>
    Private _dbProjectName As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectName As String
        Get
            Return _dbProjectName
        End Get
        Set(value As String)
            _dbProjectName = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string rather than Nothing. VB's = comparison treats the two alike, but
    ''' calling a member such as Length only works on the fields with an empty-string default.
    ''' </summary>
    Private _dbCheckListType As String = String.Empty
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCheckListType As String
        Get
            Return _dbCheckListType
        End Get
        Set(value As String)
            _dbCheckListType = value
        End Set
    End Property

    Private _dbLevelType As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLevelType As String
        Get
            Return _dbLevelType
        End Get
        Set(value As String)
            _dbLevelType = value
        End Set
    End Property

    Private _dbReferenceNoandDate As String = String.Empty
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbReferenceNoandDate As String
        Get
            Return _dbReferenceNoandDate
        End Get
        Set(value As String)
            _dbReferenceNoandDate = value
        End Set
    End Property


    ''' <summary>
    ''' Unlike the project ids, this backing field is truly nullable, yet it is initialised to
    ''' Integer.MaxValue. A fresh object therefore reports HasValue True, and only an explicit
    ''' Nothing assignment empties it. The second gestor, client, relatorio type and synchronous
    ''' status ids below use the same pattern.
    ''' </summary>
    Private _dbGestorCommercialId As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbGestorCommercialId() As Nullable(Of Integer)
        Get
            Return _dbGestorCommercialId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbGestorCommercialId = value
        End Set
    End Property

    Private _dbGestorCommercialId2 As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbGestorCommercialId2() As Nullable(Of Integer)
        Get
            Return _dbGestorCommercialId2
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbGestorCommercialId2 = value
        End Set
    End Property

    ''' <summary>
    ''' Plain text with no default, read back as Nothing until the loading query fills it.
    ''' </summary>
    Private _dbGestorName As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbGestorName() As String
        Get
            Return _dbGestorName
        End Get
        Set(ByVal value As String)
            _dbGestorName = value
        End Set
    End Property

    Private _dbGestorName2 As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbGestorName2() As String
        Get
            Return _dbGestorName2
        End Get
        Set(ByVal value As String)
            _dbGestorName2 = value
        End Set
    End Property

    Private _dbClientId As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbClientId() As Nullable(Of Integer)
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbClientId = value
        End Set
    End Property

    Private _dbClientName As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbClientName() As String
        Get
            Return _dbClientName
        End Get
        Set(ByVal value As String)
            _dbClientName = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable with an Integer.MaxValue start, like the gestor and client ids, so unset and
    ''' explicitly cleared values can be told apart by HasValue.
    ''' </summary>
    Private _dbRelatorioTypeId As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRelatorioTypeId() As Nullable(Of Integer)
        Get
            Return _dbRelatorioTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbRelatorioTypeId = value
        End Set
    End Property

    Private _dbRelatorioDescription As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbRelatorioDescription() As String
        Get
            Return _dbRelatorioDescription
        End Get
        Set(ByVal value As String)
            _dbRelatorioDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Same nullable-with-MaxValue pattern. It sits alongside the text description stored in
    ''' dbSynchronizationStatusDescription, and neither field is derived from the other here.
    ''' </summary>
    Private _dbProjectSynchronousStatusId As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectSynchronousStatusId() As Nullable(Of Integer)
        Get
            Return _dbProjectSynchronousStatusId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbProjectSynchronousStatusId = value
        End Set
    End Property

    Private _dbSynchronizationStatusDescription As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbSynchronizationStatusDescription() As String
        Get
            Return _dbSynchronizationStatusDescription
        End Get
        Set(ByVal value As String)
            _dbSynchronizationStatusDescription = value
        End Set
    End Property

    Private _dbProjectShortName As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectShortName As String
        Get
            Return _dbProjectShortName
        End Get
        Set(ByVal value As String)
            _dbProjectShortName = value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty rather than Nothing, matching dbCheckListName and the other text fields that
    ''' have an explicit String.Empty default.
    ''' </summary>
    Private _dbProjectObjectName As String = String.Empty
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectObjectName As String
        Get
            Return _dbProjectObjectName
        End Get
        Set(value As String)
            _dbProjectObjectName = value
        End Set
    End Property

    Private _dbCheckListName As String = String.Empty
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCheckListName As String
        Get
            Return _dbCheckListName
        End Get
        Set(value As String)
            _dbCheckListName = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only id field with neither an initializer nor a non-nullable backing, so it
    ''' starts as Nothing rather than Integer.MaxValue.
    ''' </summary>
    Private _dbCheckListID As Nullable(Of Integer)
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCheckListID As Nullable(Of Integer)
        Get
            Return _dbCheckListID
        End Get
        Set(value As Nullable(Of Integer))
            _dbCheckListID = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean flags such as this one default to False until set.
    ''' </summary>
    Private _dbIsCompanyHistory As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsCompanyHistory() As Boolean
        Get
            Return _dbIsCompanyHistory
        End Get
        Set(ByVal value As Boolean)
            _dbIsCompanyHistory = value
        End Set
    End Property

    ''' <summary>
    ''' Dates start at DateTime.MaxValue with HasValue True rather than as Nothing. dbEndDate,
    ''' dbExeClosedDate and ScheduleDate follow the same pattern.
    ''' </summary>
    Private _dbStartDate As Nullable(Of DateTime) = DateTime.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbStartDate() As Nullable(Of DateTime)
        Get
            Return _dbStartDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbStartDate = value
        End Set
    End Property

    Private _dbEndDate As Nullable(Of DateTime) = DateTime.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbEndDate() As Nullable(Of DateTime)
        Get
            Return _dbEndDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbEndDate = value
        End Set
    End Property


    ''' <summary>
    ''' When TechnicoId is positive, GetClientProjPI overwrites this with the EndDate of the first
    ''' matching checklist execution. If none matches, it receives whatever FirstOrDefault returns,
    ''' replacing the DateTime.MaxValue default.
    ''' </summary>
    Private _dbExeClosedDate As Nullable(Of DateTime) = DateTime.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbExeClosedDate() As Nullable(Of DateTime)
        Get
            Return _dbExeClosedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbExeClosedDate = value
        End Set
    End Property


    Private _dbIsTaxadeUrgencia As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsTaxadeUrgencia() As Boolean
        Get
            Return _dbIsTaxadeUrgencia
        End Get
        Set(ByVal value As Boolean)
            _dbIsTaxadeUrgencia = value
        End Set
    End Property

    Private _dbIsTraducao As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsTraducao() As Boolean
        Get
            Return _dbIsTraducao
        End Get
        Set(ByVal value As Boolean)
            _dbIsTraducao = value
        End Set
    End Property

    Private _dbTecnicoInformation As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbTecnicoInformation() As String
        Get
            Return _dbTecnicoInformation
        End Get
        Set(ByVal value As String)
            _dbTecnicoInformation = value
        End Set
    End Property

    Private _dbAddress As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAddress() As String
        Get
            Return _dbAddress
        End Get
        Set(ByVal value As String)
            _dbAddress = value
        End Set
    End Property

    Private _dbLocalidade As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLocalidade() As String
        Get
            Return _dbLocalidade
        End Get
        Set(ByVal value As String)
            _dbLocalidade = value
        End Set
    End Property

    ''' <summary>
    ''' Coordinates are held as text, and nothing in this class parses them; dbLongitude is stored
    ''' the same way.
    ''' </summary>
    Private _dbLattitude As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLattitude() As String
        Get
            Return _dbLattitude
        End Get
        Set(ByVal value As String)
            _dbLattitude = value
        End Set
    End Property

    Private _dbConselho As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbConselho() As String
        Get
            Return _dbConselho
        End Get
        Set(ByVal value As String)
            _dbConselho = value
        End Set
    End Property


    Private _dbDistrito As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbDistrito() As String
        Get
            Return _dbDistrito
        End Get
        Set(ByVal value As String)
            _dbDistrito = value
        End Set
    End Property

    Private _dbCodigoPostal As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbCodigoPostal() As String
        Get
            Return _dbCodigoPostal
        End Get
        Set(ByVal value As String)
            _dbCodigoPostal = value
        End Set
    End Property


    ''' <summary>
    ''' This plain Boolean is False until set and is carried through serialization like every other
    ''' member marked DataMember.
    ''' </summary>
    Private _dbIsRelatorioProjectLevel As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsRelatorioProjectLevel() As Boolean
        Get
            Return _dbIsRelatorioProjectLevel
        End Get
        Set(ByVal value As Boolean)
            _dbIsRelatorioProjectLevel = value
        End Set
    End Property

    Private _dbProjectObservations As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectObservations() As String
        Get
            Return _dbProjectObservations
        End Get
        Set(ByVal value As String)
            _dbProjectObservations = value
        End Set
    End Property


    Private _dbMobile As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbMobile() As String
        Get
            Return _dbMobile
        End Get
        Set(ByVal value As String)
            _dbMobile = value
        End Set
    End Property


    Private _dbLongitude As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbLongitude() As String
        Get
            Return _dbLongitude
        End Get
        Set(ByVal value As String)
            _dbLongitude = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other members it has no db prefix, but it is serialized and defaulted the same
    ''' way as the other dates, starting at DateTime.MaxValue.
    ''' </summary>
    Private _ScheduleDate As Nullable(Of DateTime) = DateTime.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ScheduleDate() As Nullable(Of DateTime)
        Get
            Return _ScheduleDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ScheduleDate = value
        End Set
    End Property

    Private _dbClientType As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbClientType() As String
        Get
            Return _dbClientType
        End Get
        Set(ByVal value As String)
            _dbClientType = value
        End Set
    End Property

    Private _dbClientProfile As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbClientProfile() As String
        Get
            Return _dbClientProfile
        End Get
        Set(ByVal value As String)
            _dbClientProfile = value
        End Set
    End Property

    Private _dbGestor As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbGestor() As String
        Get
            Return _dbGestor
        End Get
        Set(ByVal value As String)
            _dbGestor = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as String but initialised from Integer.MaxValue. VB's implicit conversion stores
    ''' that number's decimal text, so an unset phone reads as a digit string, not Nothing or empty.
    ''' </summary>
    Private _dbPhone As String = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbPhone() As String
        Get
            Return _dbPhone
        End Get
        Set(ByVal value As String)
            _dbPhone = value
        End Set
    End Property


    Private _dbEmail As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbEmail() As String
        Get
            Return _dbEmail
        End Get
        Set(ByVal value As String)
            _dbEmail = value
        End Set
    End Property


    ''' <summary>
    ''' The backing field is a plain Integer with no initializer, so the Nullable property reads 0
    ''' until set, not Integer.MaxValue like the other ids.
    ''' </summary>
    Private _dbAgendamentorStatusId As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAgendamentorStatusId() As Nullable(Of Integer)
        Get
            Return New Nullable(Of Integer)(_dbAgendamentorStatusId)
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbAgendamentorStatusId = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing. It is the third key, with project and service id, that GetClientProjPI
    ''' uses to pair a row with its checklist execution.
    ''' </summary>
    Private _dbAgendamentorId As Nullable(Of Integer) = Nothing
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbAgendamentorId As Nullable(Of Integer)
        Get
            Return _dbAgendamentorId
        End Get
        Set(value As Nullable(Of Integer))
            _dbAgendamentorId = value
        End Set
    End Property


    Private _dbClientInfo As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbClientInfo() As String
        Get
            Return _dbClientInfo
        End Get
        Set(ByVal value As String)
            _dbClientInfo = value
        End Set
    End Property

    ''' <summary>
    ''' PIServiceTypeId and dbPIServiceTypeID each have their own backing field. Setting one leaves
    ''' the other at its own value, which starts at Integer.MaxValue.
    ''' </summary>
    Private _PIServiceTypeId As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PIServiceTypeId As Nullable(Of Integer)
        Get
            Return _PIServiceTypeId
        End Get
        Set(value As Nullable(Of Integer))
            _PIServiceTypeId = value
        End Set
    End Property

    ''' <summary>
    ''' The backing name differs from the public name PIChecklistCount. It is a plain Integer
    ''' starting at Integer.MaxValue, so it never reads Nothing.
    ''' </summary>
    Private _dbCheckListCount As Integer = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PIChecklistCount As Integer
        Get
            Return _dbCheckListCount
        End Get
        Set(value As Integer)
            _dbCheckListCount = value
        End Set
    End Property

    Private _dbPIServiceTypeID As Nullable(Of Integer) = Integer.MaxValue
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbPIServiceTypeID As Nullable(Of Integer)
        Get
            Return _dbPIServiceTypeID
        End Get
        Set(value As Nullable(Of Integer))
            _dbPIServiceTypeID = value
        End Set
    End Property

    Private _dbServiceTypeDescription As String = String.Empty
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbServiceTypeDescription As String
        Get
            Return _dbServiceTypeDescription
        End Get
        Set(value As String)
            _dbServiceTypeDescription = value
        End Set
    End Property

    Private _dbEntityName As String = String.Empty
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbEntityName As String
        Get
            Return _dbEntityName
        End Get
        Set(value As String)
            _dbEntityName = value
        End Set
    End Property

    ''' <summary>
    ''' Only the paged GetClientProjPI overload assigns this flag, setting it to True when at least
    ''' one matching execution exists and False otherwise. When TechnicoId isn't positive, the loop
    ''' is skipped and whatever GetDataPI produced is kept.
    ''' </summary>
    Private _dbIsExecuted As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsExecuted As Boolean
        Get
            Return _dbIsExecuted
        End Get
        Set(value As Boolean)
            _dbIsExecuted = value
        End Set
    End Property

    Private _dbIsProjectCancel As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbIsProjectCancel As Boolean
        Get
            Return _dbIsProjectCancel
        End Get
        Set(value As Boolean)
            _dbIsProjectCancel = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Materialises GetData for the technician into a list. Failures are rethrown without the
    ''' logging the PI variants below perform.
    ''' </summary>
    Public Shared Function GetClientProj(TechnicoId As Long) As List(Of CHLiteProjects)
        Try
            Return GetData(TechnicoId).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads the project rows for a technician and project through GetDataPI. For a positive
    ''' technician id, it stamps each row's dbExeClosedDate from the technician's checklist
    ''' executions, fetched once by GetPI_ChecklistExecutions.
    ''' </summary>
    Public Shared Function GetClientProjPI(TechnicoId As Long, pProjectId As Integer) As List(Of CHLiteProjects)
        Try
            Dim objCHLiteProjects As List(Of CHLiteProjects) = GetDataPI(TechnicoId, pProjectId).ToList
            ' Executions are only merged for a positive technician id; otherwise rows go back
            ' exactly as GetDataPI built them.
            If (TechnicoId > 0) Then
                ' Materialised once so the per-row lookups below run over an in-memory list
                ' instead of issuing one database query per project row.
                Dim objPI_ChecklistExecution As List(Of PI_ChecklistExecution) = GetPI_ChecklistExecutions(TechnicoId, pProjectId).ToList
                For index = 0 To objCHLiteProjects.Count - 1
                    ' A match needs service, project and agendamentor ids all equal. No ordering
                    ' is applied, so when several executions match, whichever FirstOrDefault meets
                    ' first supplies the date. Example: rows for services 5 and 8 under
                    ' agendamentor 12 each take only their own service's execution.
                    Dim findDates = (From p In objPI_ChecklistExecution
                                    Where (p.ProjectServiceID_DormeVelProjectServices = objCHLiteProjects.Item(index).dbProjectServiceId _
                                    And p.ProjectID_DormeVelProjectBasics = objCHLiteProjects.Item(index).dbProjectId _
                                    And p.AgendamentorId_DormeVelAgendamentor = objCHLiteProjects.Item(index).dbAgendamentorId
                                    )
                                    Select p.EndDate).FirstOrDefault()
                    objCHLiteProjects(index).dbExeClosedDate = findDates
                Next
            End If
            Return objCHLiteProjects
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Paged and filterable form of GetClientProjPI. It builds the full list and merges execution
    ''' data, then applies the optional dynamic filter, and only then pages. recordCount is set
    ''' before Skip/Take so the caller gets the total matching rows.
    ''' </summary>
    Public Shared Function GetClientProjPI(TechnicoId As Long, pProjectId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of CHLiteProjects)
        Try
            Dim objDBProjects = GetDataPI(TechnicoId, pProjectId)
            Dim objCHLiteProjects As List(Of CHLiteProjects) = objDBProjects.ToList

            ' Converts the zero-based page number into a row offset. Page 2 with pageSize 10
            ' becomes 20, so Skip below starts at the 21st row.
            pageIndex = pageIndex * pageSize

            ' Fills dbExeClosedDate and dbIsExecuted before any filtering, so a filter expression
            ' can test them.
            If (TechnicoId > 0) Then
                Dim objPI_ChecklistExecution As List(Of PI_ChecklistExecution) = GetPI_ChecklistExecutions(TechnicoId, pProjectId).ToList
                For index = 0 To objDBProjects.Count - 1
                    Dim findDates = (From p In objPI_ChecklistExecution
                                    Where (p.ProjectServiceID_DormeVelProjectServices = objCHLiteProjects.Item(index).dbProjectServiceId _
                                    And p.ProjectID_DormeVelProjectBasics = objCHLiteProjects.Item(index).dbProjectId _
                                    And p.AgendamentorId_DormeVelAgendamentor = objCHLiteProjects.Item(index).dbAgendamentorId
                                    )
                                    Select p.EndDate).FirstOrDefault()
                    objCHLiteProjects(index).dbExeClosedDate = findDates
                    ' Uses Any over the same three-key match, so the existence of a matching
                    ' execution row sets the flag, whether or not it has an EndDate.
                    objCHLiteProjects(index).dbIsExecuted = (From p In objPI_ChecklistExecution
                                    Where (p.ProjectServiceID_DormeVelProjectServices = objCHLiteProjects.Item(index).dbProjectServiceId _
                                    And p.ProjectID_DormeVelProjectBasics = objCHLiteProjects.Item(index).dbProjectId _
                                    And p.AgendamentorId_DormeVelAgendamentor = objCHLiteProjects.Item(index).dbAgendamentorId
                                    )
                                    Select p).Any() ' if the pi_checklist for check in check out is greater than 0 it means started or completed.
                Next
            End If

            ' With no source rows, recordCount keeps whatever value the caller passed in and an
            ' empty list is returned.
            If objDBProjects.Count > 0 Then
                ' VB's = treats Nothing as equal to String.Empty, so a Nothing filter also takes
                ' this unfiltered branch.
                If (filterContition = String.Empty) Then

                    ' The total is taken before paging so the caller can compute the page count.
                    ' Example: 25 rows, pageSize 10, pageIndex 2 gives recordCount 25, offset 20
                    ' and rows 21–25 returned.
                    recordCount = objDBProjects.Count
                    objDBProjects = objCHLiteProjects.AsQueryable().Skip(pageIndex).Take(pageSize)
                Else
                    ' The filter string is parsed by System.Linq.Dynamic.Core and runs over the
                    ' in-memory list. An expression that fails to parse or names an unknown
                    ' property throws, and the Catch rethrows it.
                    objDBProjects = objCHLiteProjects.AsQueryable().Where(filterContition)
                    ' Counted after filtering but before Skip/Take, so recordCount is the number
                    ' of matching rows across all pages, not the size of this page.
                    recordCount = objDBProjects.Count
                    objDBProjects = objDBProjects.AsQueryable().Skip(pageIndex).Take(pageSize)
                End If
            End If

            Return objDBProjects.ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Materialises the rows built by GetDataWithOnlyProjectObjectAndcheckListForPI. Any failure
    ''' has its message written through Logger.ErrorLog and is then rethrown.
    ''' </summary>
    Public Shared Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(TechnicoId As Long, pProjectId As Integer) As List(Of CHLiteProjects)
        Try
            Return GetDataWithOnlyProjectObjectAndcheckListForPI(TechnicoId, pProjectId).ToList
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the lowest AgendamentorStatusId among the agendamentor rows for this technician and
    ''' project. If any of those rows is at status 6 or higher, UpdateServiceStatus runs first.
    ''' </summary>
    Private Shared Function GetServiceStaus(pTechnicoId As Integer, pProjectid As Integer) As Integer
        Dim objDBBasics As New BrareVio
        Dim findResults As IQueryable(Of DormeVelAgendamentor) = (From p In objDBBasics.DormeVelAgendamentors
                                                                Where (p.TechnicoId = pTechnicoId) And (p.ProjectId = pProjectid))
        ' The whole row set is pulled with ToList only to test whether it is non-empty; the
        ' threshold of 6 decides whether the status update step runs.
        If (findResults.Where(Function(a) a.AgendamentorStatusId >= 6).ToList().Count > 0) Then
            UpdateServiceStatus(pTechnicoId, pProjectid)
        End If
        ' A fresh query is issued after the possible update, so the minimum is read from the
        ' database at that point. Example: statuses 4, 6 and 9 trigger the update; if none change,
        ' the result is 4.
        Return (From p In objDBBasics.DormeVelAgendamentors
                 Where (p.TechnicoId = pTechnicoId) And (p.ProjectId = pProjectid)).Min(Function(a) a.AgendamentorStatusId)
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object, and that is always Nothing. Its only
    ''' effect is calling DLAgendamentor.UpdateStatus when any row for the pair is at
    ''' ApprovedByTechnico.
    ''' </summary>
    Private Shared Function UpdateServiceStatus(pTechnicoId As Integer, pProjectid As Integer)
        Dim objDBBasics As New BrareVio
        Dim findResults As IQueryable(Of DormeVelAgendamentor) = (From p In objDBBasics.DormeVelAgendamentors
                                                                Where (p.TechnicoId = pTechnicoId) And (p.ProjectId = pProjectid))
        If (findResults.Where(Function(a) a.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ApprovedByTechnico).ToList().Count > 0) Then
            ' DLAgendamentor.UpdateStatus takes the project id first and the technician id second,
            ' the reverse of this method's own parameter order.
            DLAgendamentor.UpdateStatus(pProjectid, pTechnicoId)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a deferred query, run only when the caller enumerates it, as both GetClientProjPI
    ''' overloads do with ToList. It covers executions for the project whose agendamentor belongs to
    ''' the technician and has status 4, 6, 7 or 9.
    ''' </summary>
    Private Shared Function GetPI_ChecklistExecutions(TechnicoId As Long, pProjectId As Integer) As IQueryable(Of PI_ChecklistExecution)
        Dim objDBLOCK As New BrareVio

        Return (From p In objDBLOCK.PI_ChecklistExecutions
                    Where (p.ProjectID_DormeVelProjectBasics = pProjectId) _
                    And (p.DormeVelAgendamentor.TechnicoId = TechnicoId) _
                    And (p.DormeVelAgendamentor.AgendamentorStatusId = 4 Or p.DormeVelAgendamentor.AgendamentorStatusId = 7 Or p.DormeVelAgendamentor.AgendamentorStatusId = 6 Or p.DormeVelAgendamentor.AgendamentorStatusId = 9))
    End Function

    ''' <summary>
    ''' Materialises GetProjectName without a Try block, so failures reach the caller unlogged.
    ''' </summary>
    Public Shared Function GetProjectNameLITE(pTechnicoId As Long?) As List(Of CHLiteProjects)

        Return GetProjectName(pTechnicoId).ToList
    End Function
    ''' <summary>
    ''' PI counterpart of GetProjectNameLITE. It writes only the exception message through
    ''' Logger.ErrorLog before rethrowing.
    ''' </summary>
    Public Shared Function GetProjectNameLITEForPI(pTechnicoId As Long?) As List(Of CHLiteProjects)
        Try
            Return GetProjectNameForPI(pTechnicoId).ToList
        Catch ex As Exception
            Logger.ErrorLog(ex.Message, String.Empty)
            Throw ex
        End Try
    End Function



End Class
