' Data-access routines for employee records and their related rows, each opening a context either
' through the inherited DataContext or a new BrareVio instance and querying its tables with LINQ
' to SQL. Read methods return deferred IQueryable queries, so filtering and ordering run in the
' database only when the caller enumerates them. Update methods load the stored row, copy selected
' fields onto it and call SubmitChanges, while the delete path runs raw SQL inside an explicit
' transaction. The duplicate checks share one pattern: an id of zero means a new record, and any
' other id excludes that employee's own row from the count.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLEmployeeBasics : Inherits BaseData
    Public Shared Function GetAllEmployeeDetails(Optional ByVal enterpriseId As Integer = 0) As IQueryable(Of DormeVelEmployeeBasic)
        Return (From a In DataContext(enterpriseId).DormeVelEmployeeBasics Select a).OrderBy(Function(a) a.EmployeeName)
    End Function

    ''' <summary>
    ''' The join yields one row per matching service row, so an employee linked to the same service
    ''' type more than once appears more than once.
    ''' </summary>
    Public Shared Function GetAllEmployeeDetailsByProductID(ByVal productID As Integer) As IQueryable(Of DormeVelEmployeeBasic)
        Dim xDB = New BrareVio()
        Dim result = From EB In xDB.DormeVelEmployeeBasics
                     Join ES In xDB.DormeVelEmployeeServices On EB.EmployeeId Equals ES.EmployeeId
                     Where ES.ID_PI_TblMasterServiceType = productID
                     Select EB
        Dim results = result.OrderBy(Function(EB) EB.EmployeeName)
        Return results

    End Function

    ''' <summary>
    ''' An employee scheduled on several agendamentor rows for the project is returned once per row,
    ''' because no Distinct is applied.
    ''' </summary>
    Public Shared Function GetEmployeeInProject(ByVal ProjectID As Integer) As IQueryable(Of DormeVelEmployeeBasic)
        Dim xDB = New BrareVio()
        Dim result = From B In xDB.DormeVelEmployeeBasics
                     Join E In xDB.DormeVelAgendamentors
                     On B.EmployeeId Equals E.TechnicoId
                     Where E.ProjectId = ProjectID
                     Select B
        Return result.OrderBy(Function(B) B.EmployeeName)
    End Function

    Public Shared Function GetEmployeeDetails(ByVal EmployeeId As Integer) As IQueryable(Of DormeVelEmployeeBasic)
        Return (From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeId = EmployeeId Select a)
    End Function

    ''' <summary>
    ''' The returned EmployeeId is read after SubmitChanges, so it holds whatever key the database
    ''' assigned during the insert.
    ''' </summary>
    Public Shared Function InsertEmployeeDetails(ByVal entityEmployee As DormeVelEmployeeBasic) As Long
        Dim xDB As New BrareVio()
        xDB.DormeVelEmployeeBasics.InsertOnSubmit(entityEmployee)
        xDB.SubmitChanges()
        Return entityEmployee.EmployeeId
    End Function

    ''' <summary>
    ''' The incoming entity is treated as the new state, and the stored row is the original, so
    ''' Attach can work out which columns changed.
    ''' </summary>
    Public Shared Function UpdateEmployeeDetails(ByVal entityEmployee As DormeVelEmployeeBasic) As Long
        Dim xDB As BrareVio = DataContext
        ' These six fields are copied from the stored row onto the incoming entity, so whatever
        ' the caller sent for them is discarded and their stored values are kept.
        Dim entity As DormeVelEmployeeBasic = GetEmployeeDetails(entityEmployee.EmployeeId).FirstOrDefault()
        entityEmployee.Sign_Image_Url = entity.Sign_Image_Url
        entityEmployee.Id_Language = entity.Id_Language
        entityEmployee.ERP_UserName = entity.ERP_UserName
        entityEmployee.ERP_Password = entity.ERP_Password
        entityEmployee.CreateUserId = entity.CreateUserId
        entityEmployee.CreationDate = entity.CreationDate
        ' Attach with an original compares the two objects, and SubmitChanges then writes only the
        ' columns that differ.
        xDB.DormeVelEmployeeBasics.Attach(entityEmployee, entity)
        xDB.SubmitChanges()
        Return entity.EmployeeId
    End Function

    ''' <summary>
    ''' Only Password, ModifiedDate and ModifierUserId are copied, so any other field on the passed
    ''' object is ignored. If no row has the given Id, entity is Nothing and the first assignment
    ''' throws.
    ''' </summary>
    Public Shared Function UpdateExternalEmployeeDetails(ByVal entityEmployee As PI_ExternalUser) As Long
        Dim xDB As BrareVio = DataContext
        Dim entity As PI_ExternalUser = (From a In xDB.PI_ExternalUsers Where a.Id = entityEmployee.Id Select a).FirstOrDefault()

        entity.Password = entityEmployee.Password
        entity.ModifiedDate = entityEmployee.ModifiedDate
        entity.ModifierUserId = entityEmployee.ModifierUserId
        xDB.SubmitChanges()
        Return entity.Id
    End Function

    ''' <summary>
    ''' Unlike the other members this is an instance method, so callers need an object of this
    ''' class.
    ''' </summary>
    Public Function UpdateEmployeeSignatureImage(ByVal entityEmployee As DormeVelEmployeeBasic) As Integer
        Dim xDB As BrareVio = DataContext
        Dim entity As DormeVelEmployeeBasic = (From a In xDB.DormeVelEmployeeBasics Where a.EmployeeId = entityEmployee.EmployeeId Select a).FirstOrDefault()
        entity.Sign_Image_Url = entityEmployee.Sign_Image_Url
        ' The modification time comes from GetCurrentDateTime and not from the caller's object,
        ' while the modifying user does come from the caller.
        entity.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
        entity.ModifiedUserId = entityEmployee.ModifiedUserId
        xDB.SubmitChanges()
        Return entity.EmployeeId
    End Function

    ''' <summary>
    ''' Child rows are deleted before the DormeVelEmployeeBasics row, all in one transaction, so a
    ''' failure part way through leaves none of the deletes applied.
    ''' </summary>
    Public Shared Function DeleteEmployeeDetails(ByVal EmployeeId As Long) As String
        Dim trans As System.Data.Common.DbTransaction = Nothing
        Dim xDB As BrareVio = DataContext
        ' The connection is opened by hand so that the transaction begun on it covers the
        ' ExecuteCommand call. The Finally block closes it again on both success and failure.
        xDB.Connection.Open()
        Try
            trans = xDB.Connection.BeginTransaction()
            xDB.Transaction = trans
            Dim strQuery As New System.Text.StringBuilder()
            ' Every statement uses the same {0} placeholder, and ExecuteCommand turns it into a
            ' single parameter bound to EmployeeId, so the batch runs as one command with the id
            ' passed as a value.
            strQuery.Append("Delete from CompanyBranchUsers where EmployeeId_DormeVelEmployeeBasics = {0}; ")
            strQuery.Append("Delete from PI_MivoMex_EmployeeSection where EmployeeId_DormeVelEmployeeBasics = {0}; ")
            strQuery.Append("Delete from PI_LicenseInfo where EmployeeId_DormeVelEmployeeBasics = {0}; ")
            strQuery.Append("Delete from PI_UserEquipments where EmployeeId_DormeVelEmployeeBasics = {0}; ")
            strQuery.Append("Delete from DormeVelEmployeeRegions where EmployeeId = {0}; ")
            strQuery.Append("Delete from DormeVelEmployeeServices where EmployeeId = {0}; ")
            strQuery.Append("Delete from DormeVelEmployeeAddress where EmployeeId = {0}; ")
            strQuery.Append("Delete from CompanyUsers where EmployeeId_DormeVelEmployeeBasics = {0}; ")
            strQuery.Append("Delete from DormeVelEmployeeBasics where EmployeeId = {0}; ")

            xDB.ExecuteCommand(strQuery.ToString(), EmployeeId)

            trans.Commit()

            ' The Long id is converted to the String return type.
            Return EmployeeId
        Catch ex As Exception
            If Not (trans Is Nothing) AndAlso Not trans Is "" Then
                trans.Rollback()
            End If
            ' The exception is rethrown after rollback, so callers see the failure and not a
            ' return value.
            Throw ex
        Finally
            xDB.Connection.Close()
        End Try
    End Function

    Public Shared Function GetEmployeeForClients()
        Dim query = From a In DataContext.DormeVelEmployeeBasics Select a
        ' This keeps non-technician employees that have a non-empty code, a name that is not
        ' Nothing, and designation 2 or 5, sorted by name.
        Dim results = (From a In query
                          Where a.IsTecnico = False _
                          And a.EmployeeName <> Nothing _
                          And a.EmployeeCode <> "" _
                          And (a.DesignationId = 5 OrElse a.DesignationId = 2)
                          Select a).OrderBy(Function(a) a.EmployeeName)
        Return results
    End Function

    ''' <summary>
    ''' Returns how many other rows already use the code. With EmployeeId = 0 every row counts;
    ''' otherwise the employee's own row is excluded, so saving an unchanged record gives 0.
    ''' </summary>
    Public Shared Function CheckDuplicateEmployeeCode(ByVal EmployeeCode As String, ByVal EmployeeId As Integer) As Integer
        Dim query As IQueryable(Of DormeVelEmployeeBasic)
        If EmployeeId = 0 Then
            query = (From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeCode = EmployeeCode Select a)
        Else
            query = From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeCode = EmployeeCode And a.EmployeeId <> EmployeeId Select a
        End If
        Return query.Count
    End Function

    Public Shared Function CheckDuplicateEmployeeName(ByVal EmployeeName As String, ByVal EmployeeId As Integer) As Integer
        Dim query As IQueryable(Of DormeVelEmployeeBasic)
        If EmployeeId = 0 Then
            query = (From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeName = EmployeeName Select a)
        Else
            query = From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeName = EmployeeName And a.EmployeeId <> EmployeeId Select a
        End If
        Return query.Count
    End Function

    Public Shared Function CheckDuplicateEmployeeUserName(ByVal UserName As String, ByVal EmployeeId As Integer) As Integer
        Dim query As IQueryable(Of DormeVelEmployeeBasic)
        If EmployeeId = 0 Then
            query = (From a In DataContext.DormeVelEmployeeBasics Where a.UserName = UserName Select a)
        Else
            query = From a In DataContext.DormeVelEmployeeBasics Where a.UserName = UserName And a.EmployeeId <> EmployeeId Select a
        End If
        Return query.Count
    End Function

    Public Shared Function CheckDuplicateEmployeeEmail(ByVal EmployeeEmail As String, ByVal EmployeeId As Integer) As Integer
        Dim query As IQueryable(Of DormeVelEmployeeBasic)
        If EmployeeId = 0 Then
            query = (From a In DataContext.DormeVelEmployeeBasics Where a.EmailId = EmployeeEmail Select a)
        Else
            query = From a In DataContext.DormeVelEmployeeBasics Where a.EmailId = EmployeeEmail And a.EmployeeId <> EmployeeId Select a
        End If
        Return query.Count
    End Function

    ''' <summary>
    ''' The conditions are joined by Or, so a row matches when any one supplied filter hits. A blank
    ''' text filter, a zero designation, a Nothing sex or an empty list turns that condition off.
    ''' With every filter off, nothing matches.
    ''' </summary>
    Public Shared Function FilterEmployeeBasic(ByVal EmpCode As String, ByVal UserName As String, ByVal EmpName As String, _
                                               ByVal EmpDesignationId As Integer, ByVal Sex As String, _
                                               ByVal Region As List(Of Integer), ByVal Service As List(Of Integer)) As IQueryable(Of CH_dvEmployeeDetail)
        Dim strRegionList As String = ""
        ' The ids are wrapped in commas, so Region {3, 12} becomes ",3,12,". Searching for ",2,"
        ' then fails, while ",12," succeeds, which stops partial number matches.
        If Region.Count > 0 Then
            For Each strRegion As Integer In Region
                strRegionList = strRegionList & "," & strRegion.ToString
            Next
            strRegionList = strRegionList & ","
        End If
        Dim strServiceList As String = ""
        If Service.Count > 0 Then
            For Each strService As Integer In Service
                strServiceList = strServiceList & "," & strService.ToString
            Next
            strServiceList = strServiceList & ","
        End If

        Return From a In DataContext.CH_dvEmployeeDetails Where _
           (EmpCode <> "" AndAlso SqlMethods.Like(a.EmployeeCode, "%" + EmpCode + "%")) _
           Or (EmpDesignationId <> 0 AndAlso a.DesignationId = EmpDesignationId) _
           Or (Sex <> Nothing AndAlso a.Sex = Sex) _
           Or (UserName <> "" AndAlso SqlMethods.Like(a.UserName, "%" + UserName + "%")) _
           Or (EmpName <> "" AndAlso SqlMethods.Like(a.EmployeeName, "%" + EmpName + "%")) _
           Or (strRegionList <> "" AndAlso a.RegionId.HasValue AndAlso strRegionList.IndexOf("," + a.RegionId.Value.ToString + ",") > -1) _
           Or (strServiceList <> "" AndAlso a.ServiceId.HasValue AndAlso strServiceList.IndexOf("," + a.ServiceId.Value.ToString + ",") > -1)
    End Function

    ''' <summary>
    ''' Returns the clients whose GestorCommercialId equals the given employee id.
    ''' </summary>
    Public Shared Function GetEmployeeFromClient(ByVal pEmployeeId As Integer) As IQueryable(Of DormeVelClientBasic)
        Return From a In DataContext.DormeVelClientBasics Where a.GestorCommercialId = pEmployeeId Select a
    End Function

    Public Shared Function GetTechincos(ByVal pRegionId As List(Of Integer)) As IQueryable(Of DormeVelEmployeeBasic)
        Dim DB = DataContext
        ' Nothing means no region filter, so every technician is returned. An empty list instead
        ' matches no region rows and gives no technicians.
        If (pRegionId Is Nothing) Then
            Return (From a In DB.DormeVelEmployeeBasics Where a.IsTecnico = True Select a).OrderBy(Function(a) a.EmployeeName)
        Else
            ' A technician qualifies when at least one of their DormeVelEmployeeRegions rows has a
            ' RegionId in the list.
            Return (From a In DB.DormeVelEmployeeBasics Where DB.DormeVelEmployeeRegions.Where(Function(b) pRegionId.Contains(b.RegionId)).Select(Function(b) b.EmployeeId).Contains(a.EmployeeId) AndAlso a.IsTecnico = True Select a).OrderBy(Function(a) a.EmployeeName)
        End If
    End Function

    Public Shared Function GetTechincosForSelectedList(ByVal pLstEmplost As List(Of Integer)) As IQueryable(Of DormeVelEmployeeBasic)
        ' Returns only the listed ids that belong to technicians marked active. Ids that are not
        ' found are skipped without error.
        Return (From a In DataContext.DormeVelEmployeeBasics Where (pLstEmplost.Contains(a.EmployeeId) AndAlso a.IsTecnico = True) _
                                                               AndAlso a.IsActive = True Select a).OrderBy(Function(a) a.EmployeeName)
    End Function

    ''' <summary>
    ''' Totals the scheduled hours for each technician over agendamentor rows whose status is in
    ''' lstIds and whose timing row has both a start and an end. Each result row carries TechnicoId,
    ''' EmailId, DesignationId and the summed hours.
    ''' </summary>
    Public Shared Function GetTechnicosCarga() As System.Collections.IEnumerable
        Dim DB As New BrareVio()
        Dim lstIds As New List(Of Integer)()
        lstIds.Add(1)
        lstIds.Add(2)
        lstIds.Add(DLAgendamentor.AgendamentoStatus.ApprovedByTechnico)
        lstIds.Add(DLAgendamentor.AgendamentoStatus.ExecutionStarted)

        ' Because the Where clause requires both times to be present, the GetValueOrDefault
        ' fallbacks are never used. A 90-minute slot adds 90 / 60 = 1.5 hours, since VB's /
        ' operator gives a Double.
        Dim result = From c In DB.DormeVelAgendamentors
                     Join d In DB.DormeVelAgendamentorTimings
                     On c.AgendamentorId Equals d.AgendamentorId
                     Where c.TechnicoId.HasValue AndAlso lstIds.Contains(c.AgendamentorStatusId) _
                     AndAlso d.StartTime.HasValue = True AndAlso d.EndTime.HasValue = True _
                     Group By c.TechnicoId, c.DormeVelEmployeeBasic.EmailId, _
                              c.DormeVelEmployeeBasic.DesignationId Into Sum(Convert.ToDouble(SqlMethods.DateDiffMinute(d.StartTime.GetValueOrDefault(DateTime.MaxValue), d.EndTime.GetValueOrDefault(DateTime.MaxValue)) / 60))

        Return result
    End Function

    ''' <summary>
    ''' Like GetEmployeeInProject, but both the project and the project object must match. The And
    ''' here is evaluated as a single SQL condition.
    ''' </summary>
    Public Shared Function GetEmployeeInProjectService(ByVal ProjectID As Integer, ByVal pProjectObjectId As Integer) As IQueryable(Of DormeVelEmployeeBasic)
        Dim xDB = New BrareVio()
        Dim result = From B In xDB.DormeVelEmployeeBasics
                     Join E In xDB.DormeVelAgendamentors
                     On B.EmployeeId Equals E.TechnicoId
                     Where E.ProjectId = ProjectID And E.ProjectObjectId = pProjectObjectId
                     Select B
        Return result.OrderBy(Function(B) B.EmployeeName)
    End Function

    ''' <summary>
    ''' Returns a query for the employee's whole row, not only the ERP fields. The declared return
    ''' type is Object, so callers must cast it.
    ''' </summary>
    Public Shared Function GetMivoMexERPUserNamePassword(ByVal userId As Integer)
        Dim xDB As New BrareVio()
        Return (From a In xDB.DormeVelEmployeeBasics Where a.EmployeeId = userId Select a).AsQueryable()
    End Function

    ''' <summary>
    ''' Only the two ERP fields are overwritten. The id returned is the one the caller supplied, and
    ''' if no row matches, entity is Nothing and the next line throws.
    ''' </summary>
    Public Shared Function UpdateERPUserNameAndPassword(ByVal objData As DormeVelEmployeeBasic) As Long
        Dim xDB As BrareVio = DataContext
        Dim entity As DormeVelEmployeeBasic = (From a In xDB.DormeVelEmployeeBasics Where a.EmployeeId = objData.EmployeeId Select a).FirstOrDefault()
        entity.ERP_UserName = objData.ERP_UserName
        entity.ERP_Password = objData.ERP_Password
        xDB.SubmitChanges()
        Return objData.EmployeeId
    End Function
End Class
