' Reads and writes project objects in the DormeVelProjectObjects table, and their services,
' through LINQ to SQL. Callers can select objects by project, by parent object, by a technician's
' schedule rows or by a single id. Queries are returned deferred, so they run only when enumerated
' and against the context they were built on: some use the inherited DataContext, others a fresh
' BrareVio per call. Write methods either open the connection and wrap SubmitChanges in an
' explicit transaction that is committed before Finally closes the connection, or simply load,
' modify and submit on a new context. Objects form a tree through ParentId, and top-level objects
' have no ParentId.
Imports System.Text
Imports System.Data.Linq
Imports System.Linq.Expressions
Public Class DLProjectObjects
    Inherits BaseData
#Region "Function"


#Region "For Web"
    ''' <summary>
    ''' Unfiltered deferred query over every project object on the inherited context.
    ''' </summary>
    Public Shared Function GetData() As IQueryable(Of DormeVelProjectObject)
        Return From a In DataContext.DormeVelProjectObjects Select a
    End Function
    ''' <summary>
    ''' With forWeb False, an object is kept only when its project's basic record has
    ''' ProjectSynchronousStatusId 2. With forWeb True that check is skipped. ProjectIds.Contains
    ''' becomes an IN list in SQL.
    ''' </summary>
    Public Shared Function GetProjectObjects(ByVal ProjectIds As List(Of Integer), Optional ByVal forWeb As Boolean = False) As IQueryable(Of DormeVelProjectObject)
        If forWeb Then
            Return From a In DataContext.DormeVelProjectObjects Where ProjectIds.Contains(a.ProjectId) Select a
        Else
            Return From a In DataContext.DormeVelProjectObjects Where ProjectIds.Contains(a.ProjectId) AndAlso a.DormeVelProjectBasic.ProjectSynchronousStatusId = 2 Select a
        End If
    End Function
#End Region


    ''' <summary>
    ''' Three cases. (0,0) returns top-level objects of every project. (5,0) returns the top-level
    ''' objects of project 5. (5,12) returns the children of object 12, whatever their ProjectId.
    ''' </summary>
    Public Shared Function GetProjectGO(ByVal ProjectId As Integer, ByVal ParentId As Integer) As IQueryable(Of DormeVelProjectObject)
        Dim _sm As New BrareVio()
        If ParentId = 0 Then
            If ParentId = 0 AndAlso ProjectId = 0 Then
                Return From a In _sm.DormeVelProjectObjects Where a.ParentId.HasValue = False Select a
            Else
                Return From a In _sm.DormeVelProjectObjects Where a.ProjectId = ProjectId And a.ParentId.HasValue = False Select a
            End If

        Else
            Return From a In _sm.DormeVelProjectObjects Where a.ParentId = ParentId Select a
        End If
    End Function
    ''' <summary>
    ''' All entities are inserted in one transaction, so either every row is committed or the
    ''' rollback removes them all. The same list instance is returned to the caller.
    ''' </summary>
    Public Shared Function InsertObjects(ByVal entityProjectObjects As List(Of DormeVelProjectObject)) As List(Of DormeVelProjectObject)
        Dim _sm As BrareVio = DataContext
        Dim _tran As System.Data.Common.DbTransaction = Nothing
        Try
            ' The connection is opened explicitly and the transaction is assigned to
            ' _sm.Transaction so that SubmitChanges runs inside it. Finally closes the connection
            ' on both success and failure.
            _sm.Connection.Open()
            _tran = _sm.Connection.BeginTransaction()
            _sm.Transaction = _tran
            _sm.DormeVelProjectObjects.InsertAllOnSubmit(entityProjectObjects)
            _sm.SubmitChanges()
            _tran.Commit()
        Catch ex As Exception
            ' _tran is still Nothing when Open or BeginTransaction failed, so a rollback is
            ' attempted only if a transaction exists.
            If _tran IsNot Nothing Then _tran.Rollback()
            Throw ex
        Finally
            _sm.Connection.Close()
        End Try

        Return entityProjectObjects
    End Function
    ''' <summary>
    ''' No explicit transaction is used here; SubmitChanges applies the inserts on its own. Because
    ''' every failure is rethrown, the method returns True or throws and never returns False.
    ''' </summary>
    Public Shared Function InsertProjectObjectsEstablishment(ByVal lstProjectObjectEstablishment As List(Of DormeVelProjectObject)) As Boolean
        Dim _sm As BrareVio = DataContext
        Try
            _sm.DormeVelProjectObjects.InsertAllOnSubmit(lstProjectObjectEstablishment)
            _sm.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function GetProjectObjectDetails(ByVal ProjectObjectId As Integer) As IQueryable(Of DormeVelProjectObject)
        Return From a In DataContext.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId Select a
    End Function
    ''' <summary>
    ''' ToList runs the query at once, so the returned IQueryable wraps an in-memory list, and any
    ''' further filters run in memory rather than in SQL.
    ''' </summary>
    Public Shared Function GetProjectServices(ByVal ProjectObjectId As Integer) As IQueryable(Of DormeVelProjectService)
        Return (From a In DataContext.DormeVelProjectServices Where a.ProjectObjectId = ProjectObjectId Select a).ToList().AsQueryable()
    End Function
    ''' <summary>
    ''' Attaching the caller's entity together with the stored row as its original lets
    ''' SubmitChanges write only the columns that differ. EstablishmentID and
    ''' StatusID_PI_StatusInformation are first copied from the stored row, so this path never
    ''' changes them. The method returns the stored object's ProjectId.
    ''' </summary>
    Public Shared Function UpdateProjectObject(ByVal entityProjectObjects As DormeVelProjectObject, ByVal lProjectObjectAttributes As List(Of DormeVelProjectObjectAttribute)) As Integer
        Dim _sm As BrareVio = DataContext
        Dim _tran As System.Data.Common.DbTransaction = Nothing
        Try
            _sm.Connection.Open()
            _tran = _sm.Connection.BeginTransaction
            _sm.Transaction = _tran

            Dim oldProjectObject As DormeVelProjectObject
            oldProjectObject = GetProjectObjectDetails(entityProjectObjects.ProjectObjectId).FirstOrDefault()

            'This Code is put as because while edit of single project object - establishment id is not updating from Web Application
            Dim estabid As Long? = (From objects In _sm.DormeVelProjectObjects
                                   Where objects.ProjectObjectId = entityProjectObjects.ProjectObjectId
                                   Select objects.EstablishmentID).FirstOrDefault()
            entityProjectObjects.EstablishmentID = estabid

            entityProjectObjects.StatusID_PI_StatusInformation = oldProjectObject.StatusID_PI_StatusInformation
            ' Attach(entity, original) marks the entity as modified relative to oldProjectObject
            ' without loading it again on _sm.
            _sm.DormeVelProjectObjects.Attach(entityProjectObjects, oldProjectObject)

            _sm.SubmitChanges()
            _tran.Commit()
            ' The attribute delete and re-insert run after Commit, outside the transaction, so a
            ' failure here leaves the object update already committed.
            Call DLProjectObjectAttributes.DeleteAttributevalues(entityProjectObjects.ProjectObjectId)
            Call DLProjectObjectAttributes.InsertProjectObjectAttributeValue(lProjectObjectAttributes)
            Return oldProjectObject.ProjectId

        Catch ex As Exception
            ' Checking _tran.Connection keeps a transaction that was already completed by Commit
            ' from being rolled back a second time.
            If _tran IsNot Nothing AndAlso _tran.Connection IsNot Nothing Then _tran.Rollback()
            Throw ex
        Finally
            _sm.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Loads the stored row on a new context and copies only the listed fields onto it. Columns
    ''' such as ProjectId, ParentId, GoObjectType and the other-elements fields keep their stored
    ''' values. If the id is not found, _ProjectObject is Nothing and the first assignment throws.
    ''' </summary>
    Public Shared Function UpdateProjectObject(ByVal data As DormeVelProjectObject) As Integer
        Dim _sm = New BrareVio()
        Try
            Dim _ProjectObject = (From a In _sm.DormeVelProjectObjects Where a.ProjectObjectId = data.ProjectObjectId Select a).FirstOrDefault()

            _ProjectObject.ProjectObjectId = data.ProjectObjectId
            _ProjectObject.EstablishmentID = data.EstablishmentID
            _ProjectObject.ID_PI_Contacts = data.ID_PI_Contacts
            _ProjectObject.Observations = data.Observations

            _ProjectObject.Address = data.Address
            _ProjectObject.CodigoPostal = data.CodigoPostal
            _ProjectObject.Localidade = data.Localidade
            _ProjectObject.Conselho = data.Conselho
            _ProjectObject.Distrito = data.Distrito
            _ProjectObject.CountryId = data.CountryId
            _ProjectObject.Lattitude = data.Lattitude
            _ProjectObject.Longitude = data.Longitude
            _ProjectObject.EmailId = data.EmailId
            _ProjectObject.Phone = data.Phone

            ' Trim lets a padded type value still match "O". For any other type, such as "GO", the
            ' stored StartDate and EndDate are left unchanged.
            If _ProjectObject.GoObjectType.Trim() = "O" Then
                _ProjectObject.StartDate = data.StartDate
                _ProjectObject.EndDate = data.EndDate
            End If

            _ProjectObject.NaturezaId = data.NaturezaId
            _ProjectObject.INS_DIS_COUNT = data.INS_DIS_COUNT
            _ProjectObject.INS_NO_DISP_COUNT = data.INS_NO_DISP_COUNT
            _ProjectObject.REINS_DIS_COUNT = data.REINS_DIS_COUNT
            _ProjectObject.REINS_NO_DISP_COUNT = data.REINS_NO_DISP_COUNT
            _ProjectObject.TOTAL_COUNT = data.TOTAL_COUNT
            _ProjectObject.ObjectName = data.ObjectName
            _ProjectObject.ID_PI_Title = data.ID_PI_Title
            _ProjectObject.ID_PI_PostalCode = data.ID_PI_PostalCode


            _ProjectObject.RegionId_DormeVelMastRegions = data.RegionId_DormeVelMastRegions
            _ProjectObject.NIF = data.NIF
            _ProjectObject.DoorNo = data.DoorNo
            _ProjectObject.Floor = data.Floor
            _ProjectObject.Block = data.Block
            _ProjectObject.Erp_AddressCode = data.Erp_AddressCode
            _ProjectObject.Erp_ClientName = data.Erp_ClientName
            _ProjectObject.ID_PI_EconomicActivities_Brand = data.ID_PI_EconomicActivities_Brand
            _ProjectObject.CUIId = data.CUIId
            ' The modification time comes from the base helper and is not taken from the caller's
            ' entity.
            _ProjectObject.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            _ProjectObject.ID_PI_Entity_Comercializadora = data.ID_PI_Entity_Comercializadora


            _sm.SubmitChanges()
            Return _ProjectObject.ProjectObjectId
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Updates only the other-elements fields, from Activity through DateOfPolicy, on the stored
    ''' row, and submits without an explicit transaction. It returns the id that was passed in, and
    ''' a missing row causes an exception on the first assignment.
    ''' </summary>
    Public Shared Function UpdateProjectOutrosElements(ByVal entityProjectOutrosElements As DormeVelProjectObject) As Integer
        Dim _sm As BrareVio = New BrareVio()
        Dim _tran As System.Data.Common.DbTransaction = Nothing
        Try
            Dim _ProjectObject = (From a In _sm.DormeVelProjectObjects Where a.ProjectObjectId = entityProjectOutrosElements.ProjectObjectId Select a).FirstOrDefault()


            _ProjectObject.Activity = entityProjectOutrosElements.Activity
            _ProjectObject.Seniority = entityProjectOutrosElements.Seniority
            _ProjectObject.NoOfEmployees = entityProjectOutrosElements.NoOfEmployees
            _ProjectObject.NoOfWorkingHours = entityProjectOutrosElements.NoOfWorkingHours
            _ProjectObject.ApplicableLaw = entityProjectOutrosElements.ApplicableLaw
            _ProjectObject.AdditionalInformation1 = entityProjectOutrosElements.AdditionalInformation1
            _ProjectObject.AdditionalInformation2 = entityProjectOutrosElements.AdditionalInformation2
            _ProjectObject.AdditionalInformation3 = entityProjectOutrosElements.AdditionalInformation3
            _ProjectObject.ID_PI_CodeTRI_CEA = entityProjectOutrosElements.ID_PI_CodeTRI_CEA
            _ProjectObject.BranchInsurance = entityProjectOutrosElements.BranchInsurance
            _ProjectObject.DateOfPolicy = entityProjectOutrosElements.DateOfPolicy
            _sm.SubmitChanges()

            Return entityProjectOutrosElements.ProjectObjectId
        Catch ex As Exception
            ' _tran is never assigned in this method, so any failure is rethrown below.
            If Not _tran Is Nothing AndAlso Not _tran Is "" Then
                _tran.Rollback()
                Throw ex
            Else
                Throw
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs CH_spCasecadeDelete inside a transaction and commits only if ExecuteCommand returns
    ''' without error. Open is called before Try, so a failure to open propagates directly to the
    ''' caller without reaching Finally.
    ''' </summary>
    Public Shared Function DeleteProjectObjects(ByVal ProjectObjectId As Integer) As Integer
        Dim _tran As System.Data.Common.DbTransaction = Nothing
        Dim _sm As BrareVio = DataContext
        Dim _strSql As StringBuilder = New StringBuilder()
        _sm.Connection.Open()
        Try
            _tran = _sm.Connection.BeginTransaction
            _sm.Transaction = _tran
            ' {0} becomes a SQL parameter, not inline text. For ProjectObjectId 42 the procedure
            ' receives 'DormeVelProjectObjects', 'ProjectObjectId=42' and '1'.
            _strSql = _strSql.Append("EXEC CH_spCasecadeDelete 'DormeVelProjectObjects',{0},'1'")
            _sm.ExecuteCommand(_strSql.ToString(), String.Format("ProjectObjectId={0}", ProjectObjectId))
            _tran.Commit()
            Return ProjectObjectId
        Catch ex As Exception
            ' _tran is Nothing only when BeginTransaction failed. In that case Throw rethrows the
            ' original exception unchanged.
            If Not _tran Is Nothing AndAlso Not _tran Is "" Then
                _tran.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            _sm.Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' SingleOrDefault throws if more than one service has this id and returns Nothing if none
    ''' does. In either failure case the transaction is rolled back and the exception rethrown.
    ''' </summary>
    Public Shared Function DeleteProjectObjectServices(ByVal ProjectServiceid As Integer) As Integer
        Dim _tran As System.Data.Common.DbTransaction = Nothing
        Dim _sm As BrareVio = DataContext
        Dim _projectService As New DormeVelProjectService
        _sm.Connection.Open()
        Try
            _tran = _sm.Connection.BeginTransaction()
            _sm.Transaction = _tran
            _projectService = _sm.DormeVelProjectServices.SingleOrDefault(Function(ProSerivce) ProSerivce.ProjectServiceId = ProjectServiceid)
            _sm.DormeVelProjectServices.DeleteOnSubmit(_projectService)
            _sm.SubmitChanges()
            _tran.Commit()
            Return ProjectServiceid
        Catch ex As Exception
            If Not _tran Is Nothing AndAlso Not _tran Is "" Then
                _tran.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            _sm.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' A self-join that returns the parent row of the given object. For example, object 30 with
    ''' ParentId 12 yields row 12, while a top-level object or an unknown id yields an empty result.
    ''' </summary>
    Public Shared Function GetParentAddress(ByVal ProjectObjectId As Integer) As IQueryable(Of DormeVelProjectObject)
        Dim _sm As BrareVio = DataContext
        Dim data = From a In _sm.DormeVelProjectObjects Join b In _sm.DormeVelProjectObjects On a.ProjectObjectId Equals b.ParentId _
                   Where b.ProjectObjectId = ProjectObjectId Select a

        Return data
    End Function

    ''' <summary>
    ''' Declared without a return type, so callers receive the deferred query of all top-level
    ''' objects across all projects as Object and must cast it before using it as a query.
    ''' </summary>
    Public Shared Function GetProjectAgendamento()

        Dim _sm = DataContext
        Dim result = From a In _sm.DormeVelProjectObjects Where a.ParentId.HasValue = False Select a

        Return result
    End Function
    ''' <summary>
    ''' Fetching a list of the Establishment or civil works
    ''' </summary>
    ''' <param name="ProjectId">Project Id</param>
    ''' <param name="TechinicoId">Technico Id</param>
    ''' <returns>List of the Establishments or Civil Works and fetching datails of that object id</returns>
    Public Shared Function GetTechnicoWiseObject(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As IQueryable(Of DormeVelProjectObject)
        ' A TechinicoId of 0 means any technician, and schedule rows with AgendamentorStatusId 8
        ' are excluded. Because the result comes from a join on schedule rows, an object scheduled
        ' several times appears once per row.
        Dim _sm As New BrareVio()
        If TechinicoId <> 0 Then
            Return From a In _sm.DormeVelAgendamentors _
                    Join b In _sm.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId _
                    Where (a.TechnicoId = TechinicoId And a.ProjectId = ProjectId _
                          And a.AgendamentorStatusId <> 8) Select b
        Else
            Return From a In _sm.DormeVelAgendamentors _
                    Join b In _sm.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId _
                    Where (a.ProjectId = ProjectId And a.AgendamentorStatusId <> 8) Select b
        End If
    End Function


    Public Shared Function GetProjectObjectForProjectId(ByVal ProjectId As Integer) As IQueryable(Of DormeVelProjectObject)
        ' Each call builds a new context; the query still runs only when it is enumerated.
        Return From a In New BrareVio().DormeVelProjectObjects Where a.ProjectId = ProjectId Select a
    End Function
    Public Shared Function GetProjectObjectForProjectIdforServiceExecution(ByVal ProjectId As Integer) As IQueryable(Of DormeVelProjectObject)
        ' Restricts the result to objects of type "O", the same type whose dates
        ' UpdateProjectObject copies.
        Return From a In New BrareVio().DormeVelProjectObjects Where a.ProjectId = ProjectId AndAlso a.GoObjectType = "O" Select a
    End Function
    Public Shared Function GetProjectObject(ByVal ProjectObjectId As Integer) As IQueryable(Of DormeVelProjectObject)
        Return From a In DataContext.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId Select a
    End Function
    Public Shared Function GetRelatorioIdOfObjects(ByVal projectid As Integer) As IQueryable(Of DormeVelProjectObject)
        ' Uses the same filter as GetProjectObjectForProjectIdforServiceExecution, but on the
        ' inherited DataContext.
        Return From a In DataContext.DormeVelProjectObjects Where a.ProjectId = projectid AndAlso a.GoObjectType = "O" Select a
    End Function
#Region "Fetching the End date"

    Public Shared Function GetStartDate(ByVal projectid As Integer) As Date

        ' A project whose StartDate is null yields Date.Now. An unknown project yields the default
        ' Date, Date.MinValue, from FirstOrDefault.
        Return (From a In DataContext.DormeVelProjectBasics Where a.ProjectId = projectid Select a.StartDate.GetValueOrDefault(Convert.ToDateTime(Date.Now))).FirstOrDefault()

    End Function

    Public Shared Function GetEndDate(ByVal pProjectObjectId As Integer) As Date
        ' Takes the latest ScheduleDate among the object's schedule rows. Max over the nullable
        ' column gives Nothing when there are no rows or all dates are null, and that case maps to
        ' Date.MaxValue.
        Return (From a In (New BrareVio()).DormeVelAgendamentors Where a.ProjectObjectId = pProjectObjectId Select a.ScheduleDate).Max().GetValueOrDefault(Date.MaxValue)
    End Function
    Public Shared Function GetObjectEndDate(ByVal pProjectObjectId As Integer) As Date
        ' A null EndDate maps to Date.MaxValue, while an unknown id falls back to Date.MinValue
        ' through FirstOrDefault.
        Return (From a In (New BrareVio()).DormeVelProjectObjects Where a.ProjectObjectId = pProjectObjectId Select a.EndDate.GetValueOrDefault(Date.MaxValue)).FirstOrDefault()
    End Function
#End Region

    Public Shared Function GetNoOfDays(ByVal RelatorioTypeId As Integer) As Integer
        ' Returns 0 both when the type's NoOfDays is null and when the type does not exist.
        Return (From a In DataContext.DormeVelMastRelatorioTypes Where a.RelatorioTypeId = RelatorioTypeId Select a.NoOfDays.GetValueOrDefault(0)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Two lookups on one context. If object 5 has RelatorioTypeId 3 and type 3 has MainRelatorioId
    ''' 7, the result is 7. A null or missing value at either step becomes 0, so an unknown object
    ''' looks up type 0.
    ''' </summary>
    Public Shared Function GetMaintRelatorioId(ByVal ProjectObjectId As Integer) As Integer
        Dim _sm As New BrareVio
        Dim RelatorioType As Integer = (From a In _sm.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId Select a.RelatorioTypeId.GetValueOrDefault(0)).FirstOrDefault()
        Return (From a In _sm.DormeVelMastRelatorioTypes Where a.RelatorioTypeId = RelatorioType Select a.MainRelatorioId.GetValueOrDefault(0)).FirstOrDefault()
    End Function


    ''' <summary>
    ''' Returns type "O" objects of the project that are scheduled to the technician. Unlike
    ''' GetTechnicoWiseObject, 0 is not treated as any technician, status 8 is not excluded, and
    ''' each matching schedule row repeats its object.
    ''' </summary>
    Public Shared Function GetProjectObjectsFilter(ByVal pProjectId As Integer, ByVal pTechnicoId As Integer) As IQueryable(Of DormeVelProjectObject)
        Dim _sM = New BrareVio()
        Return From a In _sM.DormeVelProjectObjects _
               Join b In _sM.DormeVelAgendamentors _
               On a.ProjectObjectId Equals b.ProjectObjectId _
               Where a.GoObjectType = "O" And a.ProjectId = pProjectId _
               And b.TechnicoId = pTechnicoId Select a
    End Function

#End Region


#Region "Others"
    ''' <summary>
    ''' AttachAll followed by Refresh with KeepCurrentValues loads the database values as the
    ''' originals while keeping the entities' values as current, so SubmitChanges updates only the
    ''' columns that differ. Any exception is reported as False instead of being thrown.
    ''' </summary>
    Public Shared Function UpdateBulkProjectObject(ByVal entityProjectObject As List(Of DormeVelProjectObject)) As Boolean
        Dim _sm As BrareVio = DataContext
        Try
            _sm.DormeVelProjectObjects.AttachAll(entityProjectObject)
            _sm.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, entityProjectObject)
            _sm.SubmitChanges()
            Return True

        Catch ex As Exception
            Return False

        End Try
    End Function
#End Region
    ''' <summary>
    ''' The group objects ("GO") holding the objects scheduled for the technician in the project
    ''' (TechinicoId 0: for any technician), each once.
    ''' </summary>
    Public Shared Function GetTechnicoWiseGO(ByVal ProjectId As Integer, ByVal TechinicoId As Integer) As IQueryable(Of DormeVelProjectObject)
        Dim _sm As New BrareVio()
        ' Schedule rows lead to their objects and then, through ParentId, to the parents.
        ' Top-level objects and objects whose parent is not of type "GO" drop out, and schedule
        ' rows with status 8 are ignored.
        Return (From a In _sm.DormeVelAgendamentors
                Join b In _sm.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId
                Join g In _sm.DormeVelProjectObjects On b.ParentId Equals g.ProjectObjectId
                Where a.ProjectId = ProjectId And (TechinicoId = 0 OrElse a.TechnicoId = TechinicoId) And a.AgendamentorStatusId <> 8 And g.GoObjectType = "GO"
                Select g).Distinct
    End Function

End Class
