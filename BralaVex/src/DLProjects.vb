' Data access for projects over a LINQ to SQL context of type BrareVio; every method is shared and
' uses the shared DataContext, except GetProjectObjectByProjectServices, which creates its own
' context. List and filter methods return IQueryable, so added conditions combine into one SQL
' statement that runs only when the caller enumerates it. Creating a project checks the client's
' main address and basic record, then inserts the project, then a root project object copied from
' that address, then the project's report types. Updating a project saves the report types again
' and renames that root object. Status changes load one row, set fields and call SubmitChanges;
' only DeleteProjects and CancelProject open explicit transactions.
Imports System.Text
Imports System.Data.Common
Imports System.Data.Linq.SqlClient
Imports TELTATRA.Common
Imports System.Data.Linq
Public Class DLProjects
    Inherits BaseData
#Region "Get All Projects"
    ''' <summary>
    ''' With excludeCancelled set, rows whose Cancelled is False or null are kept. Newest activity
    ''' comes first in both branches: ModifiedDate is used when present, otherwise CreationDate. So
    ''' a project created long ago but modified today sorts above one created yesterday and never
    ''' modified.
    ''' </summary>
    Public Shared Function GetAllProjects(Optional ByVal excludeCancelled As Boolean = False) As IQueryable(Of DormeVelProjectBasic)
        If excludeCancelled Then
            Return (From a In DataContext.DormeVelProjectBasics Where a.Cancelled <> excludeCancelled Or a.Cancelled Is Nothing
                Select a Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending)
        End If
        Return (From a In DataContext.DormeVelProjectBasics Select a Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending)
    End Function
#End Region

#Region "Insert Projects"
    ''' <summary>
    ''' Returns the new ProjectId. Each SubmitChanges here commits on its own and no transaction
    ''' spans them. A failure in SaveProjectRelatorioType therefore leaves the project and object
    ''' rows already written.
    ''' </summary>
    Public Shared Function InsertProjects(ByVal entityProjects As DormeVelProjectBasic, lstRelatorioType As List(Of DormeVelProjectRelatarioType)) As Long

        Dim m_DataContext As BrareVio = DataContext
        Dim entityProjectObject As New DormeVelProjectObject()
        ' The connection is opened by hand so that the SubmitChanges calls share it; the Finally
        ' block closes it on every path.
        m_DataContext.Connection.Open()
        Try
            'Get Client Address and Basic Information
            Dim ClientAddress As DormeVelClientAddress = GetClientAddress(entityProjects.ClientId.Value)
            Dim ClientBasic As DormeVelClientBasic = GetClientBasic(entityProjects.ClientId.Value)
            'Check If Client Address and Basic Information Available If Not then throw error
            If ClientAddress Is Nothing Then
                Throw New Exception("msg_ClientAddressEmpty")
            ElseIf ClientBasic Is Nothing Then
                Throw New Exception("msg_ClientDetailsEmpty")
            End If
            'Perform Project Basic Insert
            entityProjects.Cancelled = False
            m_DataContext.DormeVelProjectBasics.InsertOnSubmit(entityProjects)
            ' The project is submitted first because ProjectId is read back from it below to link
            ' the object row.
            m_DataContext.SubmitChanges()
            'Create Entry in CH_tlbProjectObject
            entityProjectObject.GoObjectType = "P"
            entityProjectObject.ObjectName = entityProjects.ProjectName
            entityProjectObject.Address = ClientAddress.Address
            entityProjectObject.Localidade = ClientAddress.Localidade
            entityProjectObject.Lattitude = ClientAddress.Lattitude
            entityProjectObject.Longitude = ClientAddress.Longitude
            entityProjectObject.Conselho = ClientAddress.Conselho
            entityProjectObject.Distrito = ClientAddress.Distrito
            entityProjectObject.CodigoPostal = ClientAddress.CodigpoPostal
            entityProjectObject.CountryId = ClientAddress.CountryId
            entityProjectObject.ProjectId = entityProjects.ProjectId
            entityProjectObject.EmailId = ClientBasic.EmailId
            entityProjectObject.Phone = ClientBasic.Phone
            entityProjectObject.RowNo = 0
            entityProjectObject.Code = 0
            m_DataContext.DormeVelProjectObjects.InsertOnSubmit(entityProjectObject)
            m_DataContext.SubmitChanges()
            SaveProjectRelatorioType(lstRelatorioType, entityProjects.ProjectId)
            Return entityProjects.ProjectId
        Catch ex As Exception
            Throw ex
        Finally
            m_DataContext.Connection.Close()
        End Try
    End Function
#End Region

#Region " Update Projects"
    ''' <summary>
    ''' A NullReferenceException follows at the first copy when no project has this id, because
    ''' FirstOrDefault then returns Nothing.
    ''' </summary>
    Public Shared Function UpdateProjects(ByVal entityProjects As DormeVelProjectBasic, lstRelatorioType As List(Of DormeVelProjectRelatarioType)) As Long
        Dim m_DataContext As BrareVio = DataContext

        'Get the orignal DormeVelProjectBasic Entity    
        Dim entityProjectBasic As DormeVelProjectBasic = GetProjects(entityProjects.ProjectId).FirstOrDefault
        'Assign Back the Origanl value
        entityProjects.StatusID_PI_StatusInformation = entityProjectBasic.StatusID_PI_StatusInformation
        entityProjects.CreatorUserId = entityProjectBasic.CreatorUserId
        entityProjects.CreationDate = entityProjectBasic.CreationDate
        entityProjects.StartDate = entityProjectBasic.StartDate
        entityProjects.RequestDate = entityProjectBasic.RequestDate
        'Save the Modified Date
        entityProjects.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        'Update the Value 
        m_DataContext.DormeVelProjectBasics.Attach(entityProjects, entityProjectBasic)
        m_DataContext.SubmitChanges()
        'Save the Project Relatorio Type
        SaveProjectRelatorioType(lstRelatorioType, entityProjects.ProjectId)
        'Update ProjectObject Name
        UpdateProjectObjectName(entityProjects.ProjectId, entityProjects.ProjectName)
        ' The id comes from the stored row, which has the same ProjectId as the entity passed in.
        Return entityProjectBasic.ProjectId
    End Function
#End Region

#Region "Get Projects By Id"
    Public Shared Function GetProjects(ByVal Projectsid As Long) As IQueryable(Of DormeVelProjectBasic)

        Dim m_DataContext As BrareVio = DataContext

        ' The query is deferred; nothing is read until the caller enumerates it, for example with
        ' FirstOrDefault.
        Dim lstProjects = From a In m_DataContext.DormeVelProjectBasics
                  Where a.ProjectId = Projectsid
                  Select a
        Return lstProjects

    End Function
#End Region

#Region "Get Projects By ProjectsName"
    ''' <summary>
    ''' Exact name match. The result can hold zero, one or several rows, since names are not forced
    ''' unique here.
    ''' </summary>
    Public Shared Function GetProjectsId(ByVal pProjectsName As String) As IQueryable(Of DormeVelProjectBasic)
        Dim m_DataContext As BrareVio = DataContext
        Dim Projects = From a In m_DataContext.DormeVelProjectBasics Where a.ProjectName = pProjectsName Select a
        Return Projects
    End Function
#End Region

#Region "Delete Projects"
    ''' <summary>
    ''' Returns the id as a String, so id 17 gives "17".
    ''' </summary>
    Public Shared Function DeleteProjects(ByVal ProjectsId As Long) As String
        Dim m_DataContext As BrareVio = DataContext
        Dim m_Transaction As DbTransaction = Nothing
        Dim sql As New StringBuilder

        m_DataContext.Connection.Open()
        Try
            ' The cascade delete runs inside a transaction, so a failure inside it can be rolled
            ' back as a whole.
            m_Transaction = m_DataContext.Connection.BeginTransaction()
            m_DataContext.Transaction = m_Transaction
            ' {0} is replaced by the numeric id at the next line. For example, id 17 gives EXEC
            ' CH_spCasecadeDelete 'DormeVelProjectBasics','ProjectId=17','1'.
            sql = sql.Append("EXEC CH_spCasecadeDelete 'DormeVelProjectBasics','ProjectId={0}','1'")
            ' ProjectsId is a Long, so the formatted text holds only digits and an optional minus
            ' sign.
            m_DataContext.ExecuteCommand(String.Format(sql.ToString(), ProjectsId))
            m_Transaction.Commit()
            Return ProjectsId
        Catch ex As Exception
            ' If the failure happens after the transaction has begun, it is rolled back and the
            ' exception is rethrown. Otherwise the exception is swallowed and the method returns
            ' Nothing.
            If m_Transaction IsNot Nothing AndAlso m_Transaction IsNot "" Then
                m_Transaction.Rollback()
                Throw ex
            End If
            Return Nothing
        Finally
            m_DataContext.Connection.Close()
        End Try
    End Function
#End Region

#Region "Canelled Project"
    ''' <summary>
    ''' Returns the ProjectId boxed as Object.
    ''' </summary>
    Public Shared Function CancelProject(ByVal ProjectId As Integer) As Object
        Dim m_DataContext As BrareVio = DataContext
        Dim m_Transaction As DbTransaction = Nothing

        m_DataContext.Connection.Open()
        Try
            m_Transaction = m_DataContext.Connection.BeginTransaction()
            m_DataContext.Transaction = m_Transaction
            ' SingleOrDefault throws when two rows match. When none match, the next line fails on
            ' Nothing; both cases end in the rollback below.
            Dim CancelledProject = (From a In m_DataContext.DormeVelProjectBasics Where a.ProjectId = ProjectId Select a).SingleOrDefault
            CancelledProject.Cancelled = True
            m_DataContext.SubmitChanges()
            m_Transaction.Commit()
            Return CancelledProject.ProjectId
        Catch ex As Exception
            If m_Transaction IsNot Nothing Then
                m_Transaction.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace intact.
            Throw
        Finally
            m_DataContext.Connection.Close()
        End Try

    End Function
#End Region

#Region "ReOpen Project"
    ''' <summary>
    ''' Mirrors CancelProject without a transaction; a single SubmitChanges writes the one changed
    ''' row. A missing id fails on Nothing.
    ''' </summary>
    Public Shared Function ReOpenProject(ByVal ProjectId As Integer) As Object
        Dim m_DataContext As BrareVio = DataContext
        Dim ReOpen = (From a In m_DataContext.DormeVelProjectBasics Where a.ProjectId = ProjectId Select a).SingleOrDefault
        ReOpen.Cancelled = False
        m_DataContext.SubmitChanges()
        Return ReOpen.ProjectId

    End Function
#End Region

#Region "Get Projects Relatorio Types"
    ''' <summary>
    ''' Only the client's main address is returned. It is Nothing when none is flagged, which
    ''' InsertProjects rejects.
    ''' </summary>
    Public Shared Function GetClientAddress(ByVal ClientId As Integer) As DormeVelClientAddress
        Dim m_DataContext As BrareVio = DataContext
        Dim ClientAddress = (From a In m_DataContext.DormeVelClientAddresses
                           Where a.ClientId = ClientId And a.IsMainAddress = True
                           Select a).FirstOrDefault()
        Return ClientAddress
    End Function

    Public Shared Function GetClientBasic(ByVal ClientId As Integer) As DormeVelClientBasic
        Dim m_DataContext As BrareVio = DataContext
        Dim ClientBasic = (From a In m_DataContext.DormeVelClientBasics
                           Where a.ClientID = ClientId
                           Select a).FirstOrDefault()
        Return ClientBasic
    End Function

#End Region

#Region "Check Duplication for Projects"

    ''' <summary>
    ''' An id of 0 means the project is not saved yet, so any row with that name counts as a
    ''' duplicate. Otherwise the project's own row is left out. Example: saving project 12 under a
    ''' name that only project 12 uses returns an empty result.
    ''' </summary>
    Public Shared Function CheckDuplicationForProjects(ByVal ProjectName As String, ByVal ProjectsId As Integer) As IQueryable(Of DormeVelProjectBasic)
        If ProjectsId = 0 Then
            Return (From a In DataContext.DormeVelProjectBasics Where a.ProjectName = ProjectName Select a)
        Else
            Return (From a In DataContext.DormeVelProjectBasics Where a.ProjectName = ProjectName And a.ProjectId <> ProjectsId Select a)
        End If

    End Function
#End Region

#Region "Get Client Name"
    Public Shared Function GetClientsName() As IQueryable(Of DormeVelClientBasic)
        Dim ClientName = (From a In DataContext.DormeVelClientBasics
                          Select a).OrderBy(Function(a) a.ClientName)
        Return ClientName
    End Function
#End Region

#Region "Get Employee Whose dessignationID =2 AND 5 "

    ''' <summary>
    ''' Keeps employees whose DesignationId is 2 or 5, sorted by EmployeeName.
    ''' </summary>
    Public Shared Function GetGastor() As IQueryable(Of DormeVelEmployeeBasic)
        Dim Gastors = (From a In DataContext.DormeVelEmployeeBasics
                         Where a.DesignationId = 2 OrElse a.DesignationId = 5
                         Select a).OrderBy(Function(a) a.EmployeeName)
        Return Gastors
    End Function
#End Region

#Region "Get SynchronizationStatus"
    Public Shared Function GetSynchronizationStatus() As IQueryable(Of DormeVelProjectSynchronizationStatus)
        Dim SynchronizationStatus = From a In DataContext.DormeVelProjectSynchronizationStatus
                                    Select a

        Return SynchronizationStatus
    End Function
#End Region

#Region "Filtered Projects"

    ''' <summary>
    ''' Each zero or empty argument adds no condition; the others are joined with AND. Text filters
    ''' use LIKE with % on both sides, so "abc" matches "xabcx". Any % or _ the user types also acts
    ''' as a wildcard. SqlMethods.Like only works when the query is translated to SQL, not against
    ''' objects in memory.
    ''' </summary>
    Public Shared Function FilterProjectBasic(ByVal Project As String, ByVal InformcanoCliente As String, ByVal FilterObservation As String, ByVal Mobile As String, ByVal InformcanoTecnicos As String, ByVal TechnicoId As Integer, ByVal GestorCommertialId As Integer, ByVal ClientId As Integer, ByVal RelatorioId As Integer, ByVal ProjectSyncStatus As Integer) As IQueryable(Of CH_DVFillProjectGrid)
        Dim query As IQueryable(Of CH_DVFillProjectGrid)
        With DataContext
            ' A technician filter needs the join to DormeVelAgendamentors. Distinct keeps a
            ' project that has several rows for the same technician from appearing more than once.
            If TechnicoId <> 0 Then
                query = (From a In .CH_DVFillProjectGrids
                         Join b In .DormeVelAgendamentors On a.ProjectId Equals b.ProjectId
                    Where b.TechnicoId = TechnicoId
                    Select a Distinct Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending)
            Else
                query = (From a In DataContext.CH_DVFillProjectGrids Select a Order By If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreationDate) Descending)
            End If
        End With
        If Not String.IsNullOrEmpty(Project) Then
            ' Matches either the project name or its short name.
            query = (From a In query
                         Where SqlMethods.Like(a.ProjectName, "%" & Project & "%") Or SqlMethods.Like(a.ProjectShortName, "%" & Project & "%")
                         Select a)
        End If
        If Not String.IsNullOrEmpty(InformcanoCliente) Then
            query = (From a In query
                     Where SqlMethods.Like(a.ClientInformation, "%" & InformcanoCliente & "%")
                     Select a)
        End If
        If Not String.IsNullOrEmpty(FilterObservation) Then
            query = (From a In query
                         Where SqlMethods.Like(a.ProjectObservations, "%" & FilterObservation & "%")
                         Select a)
        End If
        If Not String.IsNullOrEmpty(Mobile) Then
            query = (From a In query
                     Where SqlMethods.Like(a.Mobile, "%" & Mobile & "%")
                     Select a)
        End If
        If Not String.IsNullOrEmpty(InformcanoTecnicos) Then
            query = (From a In query
                     Where SqlMethods.Like(a.TecnicoInformation, "%" & InformcanoTecnicos & "%")
                     Select a)
        End If
        If GestorCommertialId <> 0 Then
            query = (From a In query
                     Where a.GestorCommercialId = GestorCommertialId
                     Select a)
        End If
        If ClientId <> 0 Then
            query = (From a In query
                     Where a.ClientId = ClientId
                     Select a)
        End If
        If RelatorioId <> 0 Then
            query = (From a In query
                     Where a.RelatorioTypeId = RelatorioId
                     Select a)
        End If
        If ProjectSyncStatus <> 0 Then
            query = (From a In query
                     Where a.ProjectSynchronousStatusId = ProjectSyncStatus
                     Select a)
        End If
        Return query
    End Function
#End Region

#Region "Update Project Object Name"
    ''' <summary>
    ''' Renames the project's single root object, the one whose ParentId is null. SingleOrDefault
    ''' throws if there are two such rows, and the rename fails on Nothing if there are none.
    ''' </summary>
    Public Shared Function UpdateProjectObjectName(ByVal ProjectId As Integer, ByVal ProjectObjectName As String) As Object
        Dim m_DataContext As BrareVio = DataContext
        Dim ProjectObjectId = (From ObjectNameUpdate In m_DataContext.DormeVelProjectObjects Where ObjectNameUpdate.ProjectId = ProjectId _
                   AndAlso ObjectNameUpdate.ParentId.HasValue = False _
                 ).SingleOrDefault
        ProjectObjectId.ObjectName = ProjectObjectName
        m_DataContext.SubmitChanges()
        Return ProjectObjectId.ProjectObjectId
    End Function
#End Region

#Region "Update ProjectCode"
    ''' <summary>
    ''' Appends "-" and the id to the trimmed short name; for example " ABC " with id 42 becomes
    ''' "ABC-42". Every call appends again, so a second call gives "ABC-42-42".
    ''' </summary>
    Public Shared Function UpdateProjectCode(ByVal projectID As Integer) As String
        Dim m_DataContext As BrareVio = DataContext

        Dim newCode = (From a In m_DataContext.DormeVelProjectBasics Where a.ProjectId = projectID).FirstOrDefault()
        newCode.ProjectShortName = newCode.ProjectShortName.Trim() & "-" & projectID.ToString().Trim()
        m_DataContext.SubmitChanges()
        Return newCode.ProjectShortName
    End Function
#End Region

#Region "Filtered Project For Relatorio"

    ''' <summary>
    ''' Date.MaxValue in either date means no bound on that side. Comparing Project to Nothing in VB
    ''' also treats an empty string as Nothing, so "" adds no name filter.
    ''' </summary>
    Public Shared Function FilteredProjectForRelatorio(ByVal Project As String, ByVal ClientId As Integer, ByVal StartDate As Date, ByVal EndDate As Date) As IQueryable(Of DormeVelProjectBasic)
        Dim query As IQueryable(Of DormeVelProjectBasic) = (From a In DataContext.DormeVelProjectBasics Select a)
        If Project <> Nothing Then
            query = (From a In query
                     Where a.ProjectName.Contains(Project)
                     Select a)
        End If
        If StartDate <> Date.MaxValue Then
            query = (From a In query
                     Where a.StartDate >= StartDate
                     Select a)
        End If
        ' When this bound is applied, rows with a null EndDate fail the SQL comparison and drop
        ' out.
        If EndDate <> Date.MaxValue Then
            query = (From a In query
                     Where a.EndDate <= EndDate
                     Select a)
        End If
        If ClientId <> 0 Then
            query = (From a In query
                     Where a.ClientId = ClientId
                     Select a)
        End If
        Return query
    End Function
#End Region

#Region "Get Client ID for Perticular Projects"
    ''' <summary>
    ''' First throws InvalidOperationException when the project does not exist. A project without a
    ''' client gives 0.
    ''' </summary>
    Public Shared Function GetClientId(ProjectId As Integer) As Integer
        Return (From a In DataContext.DormeVelProjectBasics
            Where a.ProjectId = ProjectId
            Select a.ClientId.GetValueOrDefault(0)).First
    End Function
#End Region

#Region "Get Project Whose Employee is Assuming "
    Public Shared Function GetEmployeeWiseProject(ByVal EmployeeId As Integer) As IQueryable(Of DormeVelProjectBasic)
        ' ToList runs this query at once. A null ProjectId becomes 0, and Distinct keeps each
        ' project once.
        Dim EmployeeProjectIds As List(Of Integer) = (From a In DataContext.DormeVelAgendamentors
                    Where a.TechnicoId = EmployeeId
                    Select a.ProjectId.GetValueOrDefault(0)).Distinct.ToList
        ' Contains over the in-memory list is translated to an SQL IN list of those ids.
        Dim Projects = From a In DataContext.DormeVelProjectBasics
                       Where EmployeeProjectIds.Contains(a.ProjectId)
                       Select a
        Return Projects
    End Function
#End Region

#Region "CloseProject"
    ''' <summary>
    ''' Sets the same status 5 as UpdateProjectStatus and also stamps ClosedDate. The argument is
    ''' returned unchanged, and a missing id fails on Nothing.
    ''' </summary>
    Public Shared Function CloseProject(ByVal ProjectId As Integer) As Long
        Dim m_DataContext As BrareVio = DataContext

        Dim ClosedProject = (From a In m_DataContext.DormeVelProjectBasics
                            Where a.ProjectId = ProjectId
                            Select a).FirstOrDefault
        ClosedProject.ProjectSynchronousStatusId = 5
        ClosedProject.ClosedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        m_DataContext.SubmitChanges()
        Return ProjectId
    End Function
#End Region

#Region "Update Project Cancelled By Tecnico Or Gestor Commercial"
    ''' <summary>
    ''' State is compared case-insensitively, so "can" and "CAN" both set EndDate to now; any other
    ''' value clears EndDate. Any exception, such as a missing project or a null State, makes the
    ''' method return False instead of throwing.
    ''' </summary>
    Public Shared Function UpdateProjectEndDate(ByVal ProjectId As Integer, ByVal State As String) As Boolean
        Dim m_DataContext As BrareVio = DataContext
        Try
            Dim ProjectObject = (From a In m_DataContext.DormeVelProjectBasics
                                Where a.ProjectId = ProjectId
                                Select a).FirstOrDefault
            If State.ToUpper = "CAN" Then
                ProjectObject.EndDate = GetCurrentDateTime(DateTime.MinValue, 0)
            Else
                ProjectObject.EndDate = Nothing
            End If
            m_DataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Update ReportStatus on Reportation"
    Public Shared Function UpdateReportStatus(ByVal ProjectId As Integer) As Long
        Dim m_DataContext As BrareVio = DataContext
        Dim ReportStatus As DormeVelProjectRelatorio
        ' Without ordering, FirstOrDefault takes whichever report row the database returns first,
        ' so only one report per project is changed.
        ReportStatus = (From a In m_DataContext.DormeVelProjectRelatorios
                            Where a.ProjectId = ProjectId
                            Select a).FirstOrDefault
        If ReportStatus IsNot Nothing Then
            ' Status 9 is one of the two values that CheckAllReportDelivered counts as finished.
            ' This branch expects at least one sub-report, because SubReport is used without a
            ' Nothing check.
            ReportStatus.ReportStatusId = 9
            Dim SubReport = (From a In m_DataContext.DormeVelProjectSubReports
                             Where a.ProjectRelatorioId = ReportStatus.ProjectRelatorioId
                             Select a).FirstOrDefault
            SubReport.ReportStatusId = 6
        End If
        m_DataContext.SubmitChanges()
    End Function
#End Region

#Region "Check Project Report Is Deliverd Or Cancelled Or Not"
    ''' <summary>
    ''' The result is True when every report of the project has status 4 or 9. For example, statuses
    ''' 4, 9 and 2 give counts 3 and 2, so the result is False. A project with no reports gives 0
    ''' and 0, so the result is True.
    ''' </summary>
    Public Shared Function CheckAllReportDelivered(ByVal ProjectId As Integer) As Boolean
        Dim ReportCounter As Integer
        Dim DeliverOrCancelReportCounter As Integer
        ReportCounter = (From a In DataContext.DormeVelProjectRelatorios
                         Where a.ProjectId = ProjectId
                         Select a).Count
        DeliverOrCancelReportCounter = (From a In DataContext.DormeVelProjectRelatorios
                         Where a.ProjectId = ProjectId And (a.ReportStatusId = 4 Or a.ReportStatusId = 9)
                         Select a).Count
        If ReportCounter = DeliverOrCancelReportCounter Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Save Project Relatorio Type "
    Public Shared Function SaveProjectRelatorioType(lstRelatorioType As List(Of DormeVelProjectRelatarioType), ProjectId As Integer) As Boolean
        Dim m_DataContext As BrareVio = DataContext
        ' New entity objects are built carrying the given ProjectId, so the caller's objects are
        ' never attached to the context. Only RelatorioTypeId and ProjectRelatarioTypeId are
        ' copied from them.
        lstRelatorioType = (From a In lstRelatorioType Select New DormeVelProjectRelatarioType With { _
            .ProjectId = ProjectId, _
            .RelatorioTypeId = a.RelatorioTypeId, _
            .ProjectRelatarioTypeId = a.ProjectRelatarioTypeId}).ToList
        ' The rebuilt list is handed to DLProjectRelatorioType before insertion. An empty list
        ' passes through to the insert as well, and nothing is inserted.
        DLProjectRelatorioType.deleteProjectRelatorioType(lstRelatorioType)
        m_DataContext.DormeVelProjectRelatarioTypes.InsertAllOnSubmit(lstRelatorioType)
        m_DataContext.SubmitChanges()
        Return True
    End Function
#End Region

#Region "Update Project Status on Delete employee From Project"
    ''' <summary>
    ''' Sets status 5 like CloseProject, but leaves ClosedDate untouched. A missing id fails on
    ''' Nothing.
    ''' </summary>
    Public Shared Function UpdateProjectStatus(ByVal pProjectId As Integer) As Long
        Dim m_DataContext As BrareVio = DataContext
        Dim projects As New DormeVelProjectBasic()
        Dim ProjectStatus = (From a In m_DataContext.DormeVelProjectBasics Where a.ProjectId = pProjectId).FirstOrDefault()
        ProjectStatus.ProjectSynchronousStatusId = 5
        m_DataContext.SubmitChanges()
    End Function
#End Region

#Region "Get Project Object By ProjectServices"
    ''' <summary>
    ''' Uses its own new BrareVio rather than the shared DataContext. "P" counts project
    ''' services linked to the matching objects, "E" counts the objects themselves, and any other
    ''' option returns 0.
    ''' </summary>
    Public Shared Function GetProjectObjectByProjectServices(pProjectId As Integer, pProjectType As String, GetOption As String) As Integer
        ' A separate context does not see changes still pending in the shared DataContext.
        Dim m_DataContext As New BrareVio()
        ' The object ids are loaded into memory first; the "P" branch then counts services whose
        ' ProjectObjectId is in that list, translated to an SQL IN list.
        Dim ListProjectObjectID As List(Of Integer) = (From a In m_DataContext.DormeVelProjectObjects
                        Where a.ProjectId = pProjectId _
                        And a.GoObjectType = pProjectType).Select(Function(r) r.ProjectObjectId).ToList
        Dim ProjectCounter As Integer
        If GetOption = "P" Then
            ProjectCounter = (From a In m_DataContext.DormeVelProjectServices
              Where ListProjectObjectID.Contains(a.ProjectObjectId)).Count
        ElseIf GetOption = "E" Then
            ProjectCounter = ListProjectObjectID.Count
        End If
        Return ProjectCounter
    End Function
#End Region

End Class
