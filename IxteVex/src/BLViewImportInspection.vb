' Imports rows from the SQL view VW_SyncInspection into the application's data: each row becomes
' an entity, an establishment, a project and a schedule. CreateInspection is the entry point. It
' opens a separate SqlConnection built from the first PI_SyncSettings row, checks that the view
' exists, reads the whole view into a DataTable and then walks it row by row. For each accepted
' row it resolves lookup ids through BrareVio queries, creates missing workshop, Natureza, request
' type and economic activity records, and picks a product and checklist with GetIdProduct. After
' validation it calls the four save steps in a fixed order on one shared BLInspectionData. The
' connection fields are instance state, so OpenConnection must run before ExecuteQuery and
' CloseConnection.
Imports System.Data.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization
Imports WELMERIA.Utilities

''' <summary>
''' Reads VW_SyncInspection through its own SqlConnection built from PI_SyncSettings, and writes
''' through BrareVio and the Inspection save calls. Each row is imported on its own.
''' </summary>
<DataContract()>
Public Class BLViewImportInspection
    Inherits BaseBusiness
#Region " Variables "

    ''' <summary>
    ''' Assigned only by OpenConnection and used by the schema check in CreateInspection, by
    ''' ExecuteQuery and by CloseConnection. CloseConnection dereferences it without a null check,
    ''' so it may only be called after OpenConnection has created it.
    ''' </summary>
    Private m_dbConnection As SqlConnection
    ''' <summary>
    ''' The command, adapter and table fields are replaced on every ExecuteQuery call, so they hold
    ''' only the objects from the most recent query.
    ''' </summary>
    Private m_dbCommand As SqlCommand
    Private m_daAdapt As SqlDataAdapter
    Private dtFill As DataTable
    Private dtReader As SqlDataReader


#End Region

    ''' <summary>
    ''' Reads the first PI_SyncSettings row, builds a SQL Server connection string from it and opens
    ''' the connection into m_dbConnection. On success it returns True and clears messageKey. When
    ''' no settings row exists it sets messageKey to "msgSynchronizeConnection" and returns False.
    ''' When an exception occurs it closes any connection it created and logs the error, leaving
    ''' messageKey unchanged.
    ''' </summary>
    Private Function OpenConnection(ByRef messageKey As String) As Boolean
        Try


            Dim objConSetting As PI_SyncSetting
            ' The query has no ordering, so when several settings rows exist, FirstOrDefault takes
            ' whichever row the database returns first.
            Dim objSetting = (From Sync In New BrareVio().PI_SyncSettings Select Sync)
            objConSetting = objSetting.FirstOrDefault()


            If objConSetting IsNot Nothing Then

                ' Values are inserted as they are stored. For example, Username "u", Password "p",
                ' DatabaseName "db" and ServerName "srv" give "user id=u;password=p;initial
                ' catalog=db;data source=srv".
                Dim connString As String = String.Format("user id={0};password={1};initial catalog={2};data source={3}", objConSetting.Username, objConSetting.Password, objConSetting.DatabaseName, objConSetting.ServerName)

                ' The trace repeats the connection string with the password replaced by ****, so
                ' the log shows the user, catalog and server but not the password.
                Logger.TraceLog(String.Format("user id={0};password=****;initial catalog={1};data source={2}", objConSetting.Username, objConSetting.DatabaseName, objConSetting.ServerName), "")
                m_dbConnection = New SqlConnection(connString)
                ' A newly constructed SqlConnection starts in the Closed state, so Open runs on
                ' every call.
                If m_dbConnection.State <> ConnectionState.Open Then
                    m_dbConnection.Open()
                End If
                ' An empty messageKey is what tells the caller that the connection opened without
                ' a problem.
                messageKey = ""
                Logger.TraceLog("PI_SyncSettings Connection Successfully Open in in Business BLViewImportInspection Class in Connection", "")
                Return True
            Else
                messageKey = "msgSynchronizeConnection"
                Logger.TraceLog("Synchronize Settings not found in PI_SyncSettings, please check Pro-Inspector Database", "")
                Return False
            End If

        Catch ex As Exception
            ' Closes a connection that was created but failed later, so a half-opened connection
            ' is not left on the field.
            If m_dbConnection IsNot Nothing Then
                m_dbConnection.Close()
            End If
            Logger.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' ConnectionState is an enum, and in this Boolean test any nonzero state counts as True.
    ''' Because Closed is zero, Close runs whenever the connection is in any state other than
    ''' Closed.
    ''' </summary>
    Private Sub CloseConnection()
        If m_dbConnection.State Then
            m_dbConnection.Close()
        End If
        Logger.TraceLog("DB Connection closed", "")
    End Sub

    ''' <summary>
    ''' Function to all read the data to the SQL database 
    ''' </summary>
    ''' <param name="query"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExecuteQuery(query As String) As DataTable
        ' The full query text is traced before it runs.
        Logger.TraceLog(query, "")

        ' A new DataTable is created on each call. A table returned by an earlier call therefore
        ' stays intact when the field is reassigned.
        dtFill = New DataTable()
        m_dbCommand = New SqlCommand(query, m_dbConnection)
        m_daAdapt = New SqlDataAdapter(m_dbCommand)

        ' Fill loads every row of the result into memory at once. Here the connection is already
        ' open, because OpenConnection ran first.
        m_daAdapt.Fill(dtFill)

        ' The command and adapter are disposed right after Fill. The returned DataTable stays
        ' usable because its rows are already loaded.
        m_dbCommand.Dispose()
        m_daAdapt.Dispose()

        Logger.TraceLog("Total rows::" & dtFill.Rows.Count, "")
        Return dtFill
    End Function

#Region " Create Inspection"
    ''' <summary>
    ''' Method To Create Inspection
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateInspection(ByRef messageKey As String) As Boolean
        ' Returns True once the view has been processed, even if every row was skipped or failed.
        ' It returns False when OpenConnection fails, when the view is missing (messageKey is then
        ' "msgSynchronizeInspectionView") or when an exception reaches the outer handler. Work on
        ' each row is wrapped in its own Try only from validation onward. An exception in the
        ' lookups before that point, such as a non-numeric InternalNumber, ends the whole import.
        Try
            'Method for Open DB Connection
            If OpenConnection(messageKey) Then

                'Declare The Variabkes
                Dim dc As New BrareVio
                ' Counts only the rows that passed validation and the duplicate check and went
                ' through the four save steps. The final trace reports this count.
                Dim intDataCount As Integer = 0
                Dim table As New DataTable()
                ' A new instance is assigned for each dated row, so ids resolved for one row are
                ' not carried into the next.
                Dim inspectionData As New BLInspectionData
                Dim DataQuickInspection As New QuickInspection
                Dim objLog As InspectionLogging
                Dim objConfig As New BLConfigurationParameters
                Dim strProductCode As String = String.Empty
                Dim IdWorkShop As Integer?
                Dim IdInspector As Integer?
                Dim IdServiceKM As Long?
                ' strMessage and strFieldName are passed ByRef to every save step and are never
                ' reset between rows. The success trace therefore shows whatever the last step
                ' left in them.
                Dim strMessage As String = String.Empty
                Dim strFieldName As String = String.Empty


                'Check The Import View is Exits in SQL Database
                If m_dbConnection.GetSchema("Tables", New String() {Nothing, Nothing, "VW_SyncInspection", Nothing}).Rows.Count = 0 Then
                    messageKey = "msgSynchronizeInspectionView"
                    Logger.TraceLog("VW_SyncInspection not found", "")
                    ' The connection is closed before the early exit, because this path returns
                    ' without reaching the normal CloseConnection call.
                    CloseConnection()
                    Exit Function

                End If

                ' Every column read later through dr(...) must exist in the view, otherwise the
                ' indexer throws.
                Logger.TraceLog("VW_SyncInspection found", "")

                'get the Data From SQL Import View (VW_SyncInspection)
                table = ExecuteQuery("Select * From VW_SyncInspection")
                ' The logged total includes rows that will later be skipped for having no date,
                ' being cancelled, being duplicates or failing validation.
                Logger.TraceLog("Total Inspections:" & table.Rows.Count.ToString(), "")


                'if Records Available for Create Inspection
                If (table.Rows.Count > 0) Then

                    ' Declared outside the loop, but reset to 0 for each valid row before
                    ' GetIdProduct fills it.
                    Dim IdChecklist As Long


                    ' One BLStatusMaintenance instance serves every row that needs its status set
                    ' to cancelled.
                    Dim objStatus As New BLStatusMaintenance

                    For Each dr As DataRow In table.Rows

                        Dim IntEntityType As Integer?
                        Dim IntUserId As Integer?
                        Dim IntCountryId As Integer?
                        Dim longInspectionTypeId As Integer?
                        Dim longLegalNatureId As Integer?
                        Dim longBrandId As Long?

                        Dim longRegionId As Integer?
                        Dim blnValid As Boolean

                        ' DBNull.ToString returns an empty string, so a row with no
                        ' ScheduleDateTime is skipped completely. IsDate then also skips text that
                        ' cannot be read as a date.
                        If Not String.IsNullOrEmpty(dr("ScheduleDateTime").ToString()) Then
                            If IsDate(dr("ScheduleDateTime")) Then
                                inspectionData = New BLInspectionData()

                                ' Zeros mean that no existing project or schedule was found. The
                                ' later tests on dbScheduleID and dbProjectId rely on this
                                ' starting value.
                                inspectionData.dbProjectId = 0
                                inspectionData.dbProjectObjectId = 0
                                inspectionData.dbProjectServiceId = 0
                                inspectionData.dbScheduleID = 0
                                blnValid = True

                                ' The match is by the project code, which an import sets to the
                                ' ReferenceId, so the first schedule of that project is taken.
                                Dim checkWorkOrder = (From a In dc.DormeVelAgendamentors Where a.DormeVelProjectBasic.ProjectCode = dr("ReferenceId").ToString().Trim()).FirstOrDefault()
                                ' When a schedule already exists for this ReferenceId, its
                                ' project, object, service and schedule ids are copied into
                                ' inspectionData, and the save steps later receive them.
                                If checkWorkOrder IsNot Nothing Then

                                    inspectionData.dbProjectId = checkWorkOrder.ProjectId
                                    inspectionData.dbProjectObjectId = checkWorkOrder.ProjectObjectId
                                    inspectionData.dbProjectServiceId = checkWorkOrder.ProjectServiceId
                                    inspectionData.dbScheduleID = checkWorkOrder.AgendamentorId
                                    ' Only the date parts are compared. For example, if today is
                                    ' the 10th, a schedule on the 9th is rejected, while one on
                                    ' the 10th at 08:00 is accepted even after 08:00 has passed.
                                    If Not dr("ScheduleDateTime").Date >= GetCurrentDateTime(DateTime.MinValue, 0).Date Then
                                        blnValid = False
                                    End If

                                    'Here Added the new checing of workorder number that the schedule is cancell if the workorder number is Cancelled so we will not change it and exit from the Process
                                    If checkWorkOrder.StatusID_PI_StatusInformation = StatusList.Cancelled Then
                                        blnValid = False
                                    ElseIf dr("Anulada").ToString().Trim() = "1" Then
                                        ' The existing project and project object are cancelled
                                        ' only when both ids are set. If either id is zero,
                                        ' blnValid stays True and the row continues to be imported
                                        ' even though Anulada is "1".
                                        If inspectionData.dbProjectObjectId > 0 AndAlso inspectionData.dbProjectId <> 0 Then
                                            objStatus.UpdateStatusInformation(inspectionData.dbProjectId, StatusList.Cancelled, 1)
                                            objStatus.UpdateCancelledProjectobjects(inspectionData.dbProjectObjectId, "Inspection canceled by MIVOMEX application")
                                            blnValid = False
                                        End If
                                    End If
                                ElseIf dr("Anulada").ToString().Trim() = "1" Then
                                    ' There is no existing schedule to cancel, so a row with
                                    ' Anulada "1" is simply skipped.
                                    blnValid = False
                                End If

                                ' Reached when there is no existing schedule and Anulada is not
                                ' "1", or when the existing schedule is not cancelled, its date is
                                ' today or later and no cancellation took place.
                                If blnValid = True Then


                                    'Entity Type Id
                                    Dim objEntityType = (From ET In dc.PI_EntityTypes Where ET.EntityType = "C" Select ET.ID)
                                    IntEntityType = objEntityType.FirstOrDefault()
                                    Logger.TraceLog("Entity type Id = " & IntEntityType.ToString, "")

                                    'Get UserId FromDataBase for Save info
                                    Dim ObjUser = (From u In dc.DormeVelEmployeeBasics Select u.EmployeeId)
                                    IntUserId = ObjUser.FirstOrDefault()
                                    Logger.TraceLog("User Id = " & IntUserId.ToString, "")


                                    'Get CountryId from DataBase for Save info
                                    Dim ObjCountryId = (From CO In dc.DormeVelMastCountries Where CO.Description.ToLower().Trim = "portugal")
                                    IntCountryId = ObjCountryId.Select(Function(a) a.CountryId).FirstOrDefault()
                                    Logger.TraceLog("Country Id = " & IntCountryId.ToString, "")


                                    'Product and Servicetype
                                    Dim productTypeId As Integer? = Nothing
                                    Dim IdProduct As Long
                                    Dim workOrderId As Long? = Nothing
                                    IdProduct = 0
                                    IdChecklist = 0
                                    'Check if the Inspector Is not Null first we get the Idproduct by Model first if not found then we get with Brand Default true
                                    IdProduct = GetIdProduct(dr("Brand").ToString().ToLower().Trim(), dr("Model").ToString().ToLower().Trim(), dr("Inspector").ToString().ToLower().Trim(), dr("ScheduleDateTime").ToString(), IdChecklist)
                                    ' IdProduct 0 means no checklist rule matched. In that case the
                                    ' first default product and its active "Q" checklist are used.
                                    If IdProduct = 0 Then

                                        ' Fallback when no rule matched: the first product flagged
                                        ' Default supplies both the product id and the product
                                        ' code.
                                        Dim lst = dc.PI_TblMasterServiceTypes.Where(Function(PR) PR.Default = True)

                                        Dim lstProduct = (From PR In lst
                                                         Select PR.PIServiceTypeId, PR.ProductCode).FirstOrDefault

                                        If lstProduct IsNot Nothing Then
                                            productTypeId = lstProduct.PIServiceTypeId
                                            strProductCode = lstProduct.ProductCode
                                        End If

                                        ' If no default product exists, productTypeId stays
                                        ' Nothing and the row fails validation.
                                        Logger.TraceLog("Product Type Id = " & productTypeId.ToString, "")


                                        ' Looks for an active service type of that product that is
                                        ' joined to a checklist configuration of type "Q".
                                        Dim objChecklist = From CL In dc.DormeVelMastserviceTypes Join CC In dc.PI_ChecklistConfigurations On CL.ServiceTypeId Equals CC.DormeVelMastserviceType.ServiceTypeId
                                                           Where CC.Type = "Q" AndAlso CL.PIServiceTypeId = productTypeId AndAlso CL.Active = True

                                        ' IdChecklist stays 0 when there is no such checklist, and
                                        ' validation then rejects the row.
                                        IdChecklist = objChecklist.Select(Function(a) a.CL.ServiceTypeId).FirstOrDefault
                                        Logger.TraceLog("Checklist Id = " & IdChecklist.ToString, "")
                                    Else

                                        ' Product and checklist both come from the matched rule,
                                        ' so the default-product fallback is not used.
                                        productTypeId = IdProduct
                                        'Product ShortName

                                        strProductCode = (From PR In dc.PI_TblMasterServiceTypes Where PR.PIServiceTypeId = IdProduct Select PR.ProductCode).FirstOrDefault()

                                    End If

                                    ' The workshop is any entity whose type is not "C" and whose
                                    ' name equals Taller, compared without regard to case.
                                    IdWorkShop = (From EN In dc.PI_Entities Join ET In dc.PI_EntityTypes
                                              On EN.ID_PI_EntityType Equals ET.ID
                                              Where ET.EntityType <> "C" AndAlso EN.Name.ToLower().Trim = dr("Taller").ToString.ToLower().Trim()
                                              Select EN.ID).FirstOrDefault

                                    If IdWorkShop Is Nothing OrElse IdWorkShop = 0 Then

                                        ' The new workshop is created as an entity of type "D".
                                        ' InsertWorkShop returns 0 on failure, and CreateProject
                                        ' later turns a 0 into Nothing.
                                        IdWorkShop = InsertWorkShop(dc, dr("Taller").ToString().Trim())
                                        Logger.TraceLog("Work ShopId Created and Id = " & IdWorkShop.ToString, "")

                                    End If


                                    'Check if the Inspector exits or not
                                    IdInspector = (From EB In dc.DormeVelEmployeeBasics
                                                      Where EB.EmployeeName.ToLower().Trim() = dr("Inspector").ToString.ToLower().Trim() Select EB.EmployeeId).FirstOrDefault

                                    Logger.TraceLog("Inspector Id = " & IdInspector.ToString, "")


                                    If IdInspector IsNot Nothing AndAlso IdInspector = 0 Then
                                        IdInspector = Nothing
                                    End If


                                    'check serviceKM data
                                    Dim obj = (From GT In dc.PI_GasTypes Select GT)
                                    IdServiceKM = obj.Select(Function(a) a.ID).FirstOrDefault()
                                    Logger.TraceLog("ServiceKM Id = " & IdServiceKM.ToString, "")



                                    ' The first region row is used for every imported row.
                                    Dim objRegion = (From RG In dc.DormeVelMastRegions Select RG)
                                    longRegionId = objRegion.Select(Function(a) a.RegionId).FirstOrDefault()
                                    Logger.TraceLog("Region Id = " & longRegionId.ToString, "")



                                    ' The Natureza is looked up by the Model text, compared
                                    ' without regard to case.
                                    Dim objNatureza = From NA In dc.DormeVelMastNaturezas Where NA.Description.ToLower().Trim = dr("Model").ToString.ToLower().Trim() Select NA.NaturezaId

                                    longLegalNatureId = objNatureza.FirstOrDefault()
                                    Logger.TraceLog("Brand Associated Id = " & longLegalNatureId.ToString, "")

                                    ' Created from the Model text when no Natureza matches it. A 0
                                    ' returned on failure fails validation.
                                    If longLegalNatureId Is Nothing OrElse longLegalNatureId = 0 Then

                                        longLegalNatureId = InsertNatureza(dr("Model").ToString().Trim())
                                        Logger.TraceLog("Brand Associated and Id = " & longLegalNatureId.ToString, "")

                                    End If

                                    'check OR Insert Inspection Type
                                    Dim objRequestType = (From RT In dc.PI_RequestTypes Where RT.Description.ToLower().Trim = dr("InspectionType").ToString.ToLower().Trim() Select RT)
                                    longInspectionTypeId = objRequestType.Select(Function(a) a.ID).FirstOrDefault()
                                    Logger.TraceLog("Inspection Type Id = " & longInspectionTypeId.ToString, "")


                                    If longInspectionTypeId Is Nothing OrElse longInspectionTypeId = 0 Then
                                        longInspectionTypeId = InsertRequestType(dr("InspectionType").ToString().Trim())
                                        Logger.TraceLog("Inspection Type Created and Id = " & longInspectionTypeId.ToString, "")
                                    End If


                                    'check Brand Data Available or Not
                                    Dim objBrand = From EA In dc.PI_EconomicActivities Where EA.Description.ToLower().Trim = dr("Brand").ToString.ToLower().Trim() Select EA
                                    longBrandId = objBrand.Select(Function(a) a.ID).FirstOrDefault

                                    Logger.TraceLog("brand Id = " & longBrandId.ToString, "")

                                    'Insert Brand

                                    If longBrandId Is Nothing OrElse longBrandId = 0 Then

                                        longBrandId = InsertEconomicActivities(dr("Brand").ToString().Trim())
                                        Logger.TraceLog("Brand Type Created and Id = " & longBrandId.ToString, "")

                                    End If

                                    'Start Code For Get WorkOrderid
                                    If Not String.IsNullOrEmpty(dr("InternalNumber")) Then
                                        workOrderId = Convert.ToInt64(dr("InternalNumber"))
                                        Logger.TraceLog("workOrder Id = " & workOrderId.ToString, "")
                                    End If

                                    ' These FirstOrDefault results are 0 rather than Nothing when
                                    ' nothing matched, so .Value does not throw.
                                    ' ValidateRequiredFields catches the 0.
                                    inspectionData.dbID_PI_EntityType = IntEntityType.Value
                                    inspectionData.dbCreatorUserId = IntUserId.Value
                                    inspectionData.dbCountryId_DormeVelMastCountry = IntCountryId
                                    inspectionData.dbProjectRequestTypeID = longInspectionTypeId
                                    inspectionData.dbObjectNaturezaId = longLegalNatureId
                                    inspectionData.dbProjectProductTypeID = productTypeId
                                    inspectionData.dbServiceTypeID = IdChecklist
                                    inspectionData.dbTechnicalAssignedID = IdInspector
                                    inspectionData.dbProjectID_PI_GasType = IdServiceKM
                                    inspectionData.dbObjectID_PI_EconomicActivities = longBrandId
                                    inspectionData.dbObjectRegionId = longRegionId
                                    inspectionData.dbProjectShortName = strProductCode
                                    inspectionData.dbProjectID_PI_Entity_Distributor = IdWorkShop
                                    ' GetValueOrDefault passes 0 when no product was found, and
                                    ' validation rejects such a row in any case.
                                    inspectionData.ValidatePostalcode = objConfig.GetPostalCodeManadatory(productTypeId.GetValueOrDefault())
                                    ' ReferenceId becomes the supplier number here and the project
                                    ' code in CreateProject. The lookup at the start of the loop
                                    ' matches on that project code in later runs.
                                    inspectionData.dbProjectSupplierNo = Convert.ToString(dr("ReferenceId")).Trim()
                                    inspectionData.dbERP_Code = If(workOrderId.HasValue, CStr(workOrderId.Value), Nothing)
                                    Dim lstSetup As New List(Of BLSetup)
                                    lstSetup = BLSetup.GetSetupData()
                                    ' Only the first setup row supplies the client id. An empty
                                    ' setup list throws, and the outer handler then ends the
                                    ' import.
                                    inspectionData.dbClientID = lstSetup(0).dbClientID_DormeVelClientBasic
                                    Dim blnExist As Boolean = False
                                    ' Skips a work order that was already imported. For example,
                                    ' InternalNumber "00123" parses to 123 and is compared as
                                    ' "123", the same text that dbERP_Code stores.
                                    If workOrderId.GetValueOrDefault > 0 Then
                                        Dim objAgendamentor = From a In dc.DormeVelAgendamentors Where a.ERP_Code = workOrderId.ToString
                                        If objAgendamentor.FirstOrDefault() IsNot Nothing Then
                                            blnExist = True
                                        End If
                                    End If
                                    ' A failure from here on is logged and the loop moves to the
                                    ' next row.
                                    Try
                                        'Validate the All the Required Data Available or Not
                                        If ValidateRequiredFields(inspectionData, dr) AndAlso blnExist = False Then

                                            'Check the Entity Record Available Or NOt
                                            'If Not Available then create New Entity other wise Update Existing Entity.'
                                            InsertOrUpdateEntity(inspectionData, dr, strMessage, strFieldName)


                                            InsertOrUpdateEstablishment(inspectionData, dr, strMessage, strFieldName)


                                            'Call Function To Create Project.
                                            CreateProject(inspectionData, dr, strMessage, strFieldName)


                                            'Call Function To Create Schedule
                                            CreateSchedule(inspectionData, dr, strMessage, strFieldName)
                                            objLog = New InspectionLogging

                                            ' dbScheduleID may already be set from an existing
                                            ' schedule found at the start of the loop, not only by
                                            ' CreateSchedule.
                                            If inspectionData.dbScheduleID > 0 Then
                                                Dim scheduleCode As String = String.Empty
                                                ' The schedule's Code is read only to be included in
                                                ' the log text.
                                                Dim objcode = (From a In dc.DormeVelAgendamentors Where a.AgendamentorId = inspectionData.dbScheduleID)
                                                scheduleCode = objcode.Select(Function(a) a.Code).FirstOrDefault

                                                objLog.CaptureLog = ("Schedule Created with out inspector. Inspection Code : " & scheduleCode)
                                                objLog.SaveInspectionLog(CType(inspectionData.dbProjectId, Integer?), CType(inspectionData.dbProjectObjectId, Integer?), CType(inspectionData.dbScheduleID, Integer?), False)

                                            ElseIf inspectionData.dbProjectId > 0 AndAlso inspectionData.dbProjectObjectId > 0 Then
                                                ' Reached when a project and object exist but no
                                                ' schedule id is set, for example when the schedule
                                                ' save produced no id.
                                                objLog.CaptureLog = ("No Schedule Date \ Could Not Create Schedule. Project Code : " & inspectionData.dbProjectObjectCode)
                                                objLog.SaveInspectionLog(CType(inspectionData.dbProjectId, Integer?), CType(inspectionData.dbProjectObjectId, Integer?), CType(inspectionData.dbScheduleID, Integer?), False)

                                            End If

                                            intDataCount = intDataCount + 1

                                            Logger.TraceLog("Inspection Created Sucessfully in Business BLViewImportInspection Class in CreateInspection() Create Count - " & intDataCount.ToString + "  Project Code - " & inspectionData.dbProjectCode + " Plate Number - " & inspectionData.dbObjectName + " -" + strMessage + "-" + strFieldName, "")


                                        ElseIf blnExist Then
                                            ' The duplicate is only traced; nothing is written for
                                            ' this row.
                                            Logger.TraceLog("Record already exists for workorder id=" & workOrderId.GetValueOrDefault, "")
                                        Else

                                            Logger.TraceLog("Missing some Required filed Data in Business BLViewImportInspection Class in CreateInspection()", "")
                                        End If
                                    Catch ex As Exception
                                        Logger.ErrorLog("While Create Project Code = " + inspectionData.dbProjectCode + " Error in Business BLViewImportInspection Class in CreateInspection() " + ex.Message, "")
                                    End Try
                                End If

                            End If

                        End If
                    Next

                    'Print Log Data
                    Logger.TraceLog(" VW_SyncInspection Total Count - " & Convert.ToString(table.Rows.Count) & "Created Count - " & Convert.ToString(intDataCount), "")
                End If

                ' Replacing the table releases the rows that were read before the connection is
                ' closed.
                table = New DataTable()

                CloseConnection()
                ' True here means the view was processed, not that any row was created.
                Return True
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
            ' CloseConnection needs the field to be set, so it is called only when OpenConnection
            ' got as far as creating the connection.
            If m_dbConnection IsNot Nothing Then
                CloseConnection()
            End If

            Return False
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Create Workshop IF things are mismatch
    ''' </summary>
    ''' <param name="dc"></param>
    ''' <param name="entityName"></param>
    ''' <remarks></remarks>
    Private Function InsertWorkShop(dc As BrareVio, entityName As String) As Integer

        ' Creates a workshop as a new PI entity of type "D" and returns the id from
        ' InsertPIEntity, or 0 if anything throws. The error code and message filled by
        ' InsertPIEntity are not read afterwards.
        Try

            Dim objEntity As New BLEntity
            Dim strErrorCode As String = String.Empty
            Dim strErrorMessage As String = String.Empty

            ' FirstOrDefault gives 0 when no entity type "D" exists, and that 0 is passed on as
            ' the entity type.
            Dim entityTypeForDistributor = (From a In dc.PI_EntityTypes Where a.EntityType = "D" Select a.ID).FirstOrDefault


            objEntity.dbID = 0
            objEntity.dbName = entityName
            ' dbID is still 0 at this point, so the code is set from 0.
            objEntity.dbCode = objEntity.dbID
            objEntity.dbID_PI_EntityType = entityTypeForDistributor
            objEntity.dbCreationDate = Now.Date
            objEntity.dbModifiedDate = Now.Date

            Return objEntity.InsertPIEntity(objEntity, strErrorCode, strErrorMessage, 0, 0)


        Catch ex As Exception


            Logger.ErrorLog(ex)
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Saves a new Natureza with id 0 and the given description, and returns the id from
    ''' SaveORUpdateNatureza, or 0 when an exception is logged.
    ''' </summary>
    Private Function InsertNatureza(description As String) As Integer
        Try


            Dim objBLNatureza As New BLNatureza With {.dbNaturezaId = 0, .dbDescription = description}
            Return objBLNatureza.SaveORUpdateNatureza(objBLNatureza)
        Catch ex As Exception

            Logger.ErrorLog(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Inserts a request type with row number 1 and the given description. It returns the id from
    ''' BLRequestType.InsertRequestType, or 0 on an exception.
    ''' </summary>
    Private Function InsertRequestType(description As String) As Long
        Try

            Dim objBLRequestType As New BLRequestType
            Dim strCaseType As String = String.Empty

            objBLRequestType.dbID = 0
            objBLRequestType.dbRowNo = 1
            objBLRequestType.dbDescription = description

            objBLRequestType.dbID = BLRequestType.InsertRequestType(objBLRequestType, strCaseType)

            ' strCaseType is filled ByRef by InsertRequestType and only traced.
            Logger.TraceLog("Inspection Type" + strCaseType, "")
            Return objBLRequestType.dbID

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Creates an economic activity whose code is one more than the largest existing numeric code.
    ''' For example, existing codes "5" and "12" give "13". When the table is empty, Max is Nothing,
    ''' .Value throws, and the handler lets the function return 0.
    ''' </summary>
    Private Function InsertEconomicActivities(description As String) As Long
        Try
            Dim objBLEcnomicActivities As New BLEcnomicActivities()
            Dim strErrorMessage As String = String.Empty

            Dim objDC As New BrareVio
            objBLEcnomicActivities.dbCode = CStr(((From EC In objDC.PI_EconomicActivities Select CType(EC.Code, Long?)).Max + 1).Value)


            objBLEcnomicActivities.dbEcnomicActivityId = 0
            objBLEcnomicActivities.dbDescription = description
            Return objBLEcnomicActivities.InsertEcnomicActivities(objBLEcnomicActivities)

        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
    End Function

#Region " Create Entity Information "
    ''' <summary>
    ''' Method for Create Entity
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <param name="row"></param>
    ''' <param name="messageKey"></param>
    ''' <param name="fieldKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertOrUpdateEntity(ByRef pData As BLInspectionData, row As DataRow, ByRef messageKey As String, ByRef fieldKey As String) As Boolean
        ' Finds an existing entity by the trimmed NIF, or uses 0 when none matches, then copies
        ' the client and contact columns into pData. It saves them with the create-entity policy
        ' trigger, returning True on success and False after logging an exception.
        Try


            Dim objDC As New BrareVio
            Dim objInspection As New Inspection


            Dim longEntityID As Long?
            ' FirstOrDefault can give Nothing or 0 depending on the column type. Both cases end as
            ' 0 below.
            longEntityID = (From EN In objDC.PI_Entities Where EN.NIF = Convert.ToString(row("NIF")).Trim() Select EN.ID).FirstOrDefault()
            If longEntityID Is Nothing Then
                longEntityID = 0
            End If

            pData.dbEntityID = longEntityID
            pData.dbEntityName = Convert.ToString(row("ClientName")).Trim()
            pData.dbEntityAddress = Convert.ToString(row("ClientAddress")).Trim()
            pData.dbEntityDoorNo = Convert.ToString(row("DoorNo")).Trim()
            pData.dbEntityFloor = Convert.ToString(row("Floor")).Trim()
            pData.dbEntityBlock = Convert.ToString(row("Block")).Trim()
            pData.dbEntityPostalCode = Convert.ToString(row("PostalCode")).Trim()
            pData.dbEntityLocation = Convert.ToString(row("Location")).Trim()
            pData.dbEntityTelephone = Convert.ToString(row("Telephone")).Trim()
            pData.dbEntityEmail = Convert.ToString(row("Email")).Trim()
            pData.dbEntityNIF = Convert.ToString(row("NIF")).Trim()
            pData.dbContactName = Convert.ToString(row("ContactPerson")).Trim()
            pData.dbContactTelephone = Convert.ToString(row("ContactTelephone")).Trim()
            pData.dbContactEmail = Convert.ToString(row("ContactEmail")).Trim()


            ' messageKey and fieldKey are passed ByRef, so this call can change the values the
            ' next steps and the success trace see.
            objInspection.SaveInspectionDetail(pData, messageKey, fieldKey, CInt(Policy.PolicyRuleTriggerCreateEntiy), False)
            Logger.TraceLog("Entity Created Sucessfully", "")
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function
#End Region

#Region " Create Establishment Information "

    ''' <summary>
    ''' Method to Create Establisment
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <param name="row"></param>
    ''' <param name="messageKey"></param>
    ''' <param name="fieldKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertOrUpdateEstablishment(ByRef pData As BLInspectionData, row As DataRow, ByRef messageKey As String, ByRef fieldKey As String) As Boolean
        ' Finds an establishment whose NIF equals PlateNumber, or uses 0 when none matches. It
        ' names the object after the plate and fills missing address parts with "NA". The client
        ' contact is replaced by the driver columns before saving with the create-object policy
        ' trigger.
        Try

            Dim objDC As New BrareVio
            Dim objInspection As New Inspection

            'check Establishment
            Dim objEntity As Long? = (From ES In objDC.PI_Establishments Where ES.NIF = Convert.ToString(row("PlateNumber")) Select ES.ID).FirstOrDefault()
            If objEntity Is Nothing Then
                objEntity = 0
            End If

            pData.dbObjectID = objEntity
            pData.dbObjectName = Convert.ToString(row("PlateNumber")).Trim()
            ' dbEntityNIF is overwritten with the plate number after the entity step has used the
            ' client NIF, so the project and schedule steps see the plate here.
            pData.dbEntityNIF = pData.dbObjectName

            'Replace the Entity Address For Establishment Address
            If String.IsNullOrEmpty(pData.dbEntityAddress) Then
                pData.dbObjectAddresses = "NA"
            Else
                pData.dbObjectAddresses = pData.dbEntityAddress
            End If

            'Replace the Entity Postal Code for Establishment Postal Code
            If String.IsNullOrEmpty(pData.dbEntityPostalCode) Then
                pData.dbObjectPostalCode = "NA"
            Else
                pData.dbObjectPostalCode = pData.dbEntityPostalCode
            End If

            'Replace the Entity Locarion for Establishment Location
            If String.IsNullOrEmpty(pData.dbEntityLocation) Then
                pData.dbObjectLocation = "NA"
            Else
                pData.dbObjectLocation = pData.dbEntityLocation
            End If


            If String.IsNullOrEmpty(pData.dbEntityDoorNo) Then
                pData.dbObjectDoorNo = "NA"
            Else
                pData.dbObjectDoorNo = pData.dbEntityDoorNo
            End If
            ' The contact fields set by InsertOrUpdateEntity are replaced with the driver details
            ' for this and the later steps.
            pData.dbContactName = Convert.ToString(row("DriverName")).Trim()
            pData.dbContactTelephone = Convert.ToString(row("DriverTelephone")).Trim()
            pData.dbContactEmail = Convert.ToString(row("DriverEmail")).Trim()

            objInspection.SaveInspectionDetail(pData, messageKey, fieldKey, CInt(Policy.PolicyRuleTriggerCreateObject), False)

            Logger.TraceLog("Establishment Created Sucessfully", "")
            Return True
        Catch ex As Exception
            Logger.ErrorLog("InsertOrUpdateEstablishment() :" & ex.Message, "")
            Return False

        End Try
    End Function

#End Region

#Region " Create  Project Information"
    ''' <summary>
    '''  Method For Create Project 
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <param name="row"></param>
    ''' <param name="messageKey"></param>
    ''' <param name="fieldKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateProject(ByRef pData As BLInspectionData, row As DataRow, ByRef messageKey As String, ByRef fieldKey As String) As Boolean
        ' Fills the price, project code, inspection type "N", kilometres and object contact
        ' fields, then saves with the create-project policy trigger.
        Try
            Dim productTypeId As Integer
            Dim dc As New BrareVio
            Dim objInspection As New Inspection

            'get Project Price
            productTypeId = pData.dbProjectProductTypeID.Value

            ' The price is the UnitPrice of the chosen product, or the type's default when no
            ' product row matches.
            Dim Price = (From PR In dc.PI_TblMasterServiceTypes _
                        Where PR.PIServiceTypeId = productTypeId _
                        Select PR.UnitPrice).FirstOrDefault()

            ' A workshop id of 0, returned when InsertWorkShop failed, is sent as Nothing so no
            ' distributor is linked.
            If pData.dbProjectID_PI_Entity_Distributor IsNot Nothing AndAlso pData.dbProjectID_PI_Entity_Distributor = 0 Then
                pData.dbProjectID_PI_Entity_Distributor = Nothing
            End If

            pData.dbPrice = Price
            ' This project code is what the ReferenceId lookup in CreateInspection finds on later
            ' imports.
            pData.dbProjectCode = Convert.ToString(row("ReferenceId")).Trim()

            pData.dbProjectInspectionType = "N"

            'Solve the issue of service KM
            If IsNumeric(row("VehicleKM")) Then
                pData.dbProjectServiceNo = Convert.ToDecimal(row("VehicleKM"))
            End If
            ' These lines overwrite the "NA" fallbacks from the establishment step with the raw
            ' row values. For example, an empty ClientAddress becomes "" again.
            pData.dbObjectAddresses = Convert.ToString(row("ClientAddress")).Trim()
            pData.dbObjectDoorNo = Convert.ToString(row("DoorNo")).Trim()
            pData.dbObjectFloor = Convert.ToString(row("Floor")).Trim()
            pData.dbObjectBlock = Convert.ToString(row("Block")).Trim()
            pData.dbObjectPostalCode = Convert.ToString(row("PostalCode")).Trim()
            pData.dbObjectLocation = Convert.ToString(row("Location")).Trim()
            pData.dbObjectTelephone = Convert.ToString(row("Telephone")).Trim()
            pData.dbObjectEmail = Convert.ToString(row("Email")).Trim()
            ' An empty Telephone or Email falls back to the row's ContactTelephone or
            ' ContactEmail, not to the driver columns.
            If String.IsNullOrEmpty(pData.dbObjectTelephone) Then
                pData.dbObjectTelephone = Convert.ToString(row("ContactTelephone")).Trim()
            End If
            If String.IsNullOrEmpty(pData.dbObjectEmail) Then
                pData.dbObjectEmail = Convert.ToString(row("ContactEmail")).Trim()
            End If
            objInspection.SaveInspectionDetail(pData, messageKey, fieldKey, CInt(Policy.PolicyRuleTriggerCreateProject), False)
            Logger.TraceLog("Project Created Sucessfully", "")
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

#End Region

#Region " Create Schedule"
    ''' <summary>
    ''' Method for Create Schedule
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <param name="row"></param>
    ''' <param name="messageKey"></param>
    ''' <param name="fieldKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateSchedule(ByRef pData As BLInspectionData, row As DataRow, ByRef messageKey As String, ByRef fieldKey As String) As Boolean

        ' Sets the schedule date and start from ScheduleDateTime and the end from the start plus
        ' the service type's Carga in minutes, then saves with the create-schedule policy trigger.
        ' A row without a date saves nothing but still returns True.
        Try
            Dim objInspection As New Inspection

            If Not String.IsNullOrEmpty(row("ScheduleDateTime").ToString()) Then

                Dim m_intCarga As Decimal? = BLServiceTypes.GetCarga(pData.dbServiceTypeID)
                ' A Carga of Nothing becomes 0, so the schedule then starts and ends at the same
                ' time.
                If (Not m_intCarga IsNot Nothing) Then
                    m_intCarga = 0.0
                End If

                pData.dbScheduleDate = row("ScheduleDateTime")
                pData.dbScheduleFromHour = row("ScheduleDateTime")
                ' For example, a start of 09:30 with a Carga of 45 gives an end of 10:15.
                pData.dbScheduleToHour = pData.dbScheduleFromHour.Value.AddMinutes(m_intCarga.Value)


                objInspection.SaveInspectionDetail(pData, messageKey, fieldKey, CInt(Policy.PolicyRuleTriggerCreateSchedule), False)
                Logger.TraceLog("Schedule Created Sucessfully", "")
            End If


            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Method to validate the required fields of the inspection data
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <param name="pRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateRequiredFields(ByRef pData As BLInspectionData, pRow As DataRow) As Boolean

        ' Checks the fields in a fixed order and stops at the first failure, tracing which one is
        ' missing. Zero counts as missing, because the lookups give 0 when nothing matches.
        ' Returns True only when every check passes.
        Try
            If pData.dbID_PI_EntityType = 0 Then
                Logger.TraceLog("Entity Type not available for Client.", "")
                Return False
            End If
            If pData.dbCreatorUserId = 0 Then
                Logger.TraceLog("Creator User Name not available in Employee Basics Internal Table.", "")
                Return False
            End If
            If pData.dbCountryId_DormeVelMastCountry Is Nothing OrElse pData.dbCountryId_DormeVelMastCountry = 0 Then
                Logger.TraceLog("Country Portugal not available in Country Internal Table.", "")
                Return False
            End If
            If pData.dbObjectRegionId Is Nothing OrElse pData.dbObjectRegionId = 0 Then
                Logger.TraceLog("Region not Configure in Region Internal Table.", "")
                Return False
            End If
            If pData.dbProjectRequestTypeID Is Nothing OrElse pData.dbProjectRequestTypeID = 0 Then
                Logger.TraceLog("InspectionType " + pRow("InspectionType") + " not available in Inspection Type Internal Table.", "")
                Return False
            End If
            If pData.dbObjectNaturezaId Is Nothing OrElse pData.dbObjectNaturezaId = 0 Then
                Logger.TraceLog("Modal " + pRow("Model") + " not available in Model Internal Table.", "")
                Return False
            End If
            If pData.dbObjectID_PI_EconomicActivities Is Nothing OrElse pData.dbObjectID_PI_EconomicActivities = 0 Then
                Logger.TraceLog("Brand " + pRow("Brand") + " not available in Brand Internal Table.", "")
                Return False
            End If
            If pData.dbProjectID_PI_GasType Is Nothing OrElse pData.dbProjectID_PI_GasType = 0 Then
                Logger.TraceLog("Service KM not available in Service KM Internal Table.", "")
                Return False
            End If
            If pData.dbProjectProductTypeID Is Nothing OrElse pData.dbProjectProductTypeID = 0 Then
                Logger.TraceLog("Default Product not available in Product Internal Table.", "")
                Return False
            End If
            If pData.dbServiceTypeID Is Nothing OrElse pData.dbServiceTypeID = 0 Then
                Logger.TraceLog("Active Checklist of the default Product not available in Checklist Internal Table.", "")
                Return False
            End If

            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

#Region " GetProductType by Brand, Inspector and Model"
    ''' <summary>
    ''' Method to get the Product Type by Brand, Inspector  and Model
    ''' </summary>
    ''' <param name="brand"></param>
    ''' <param name="Model"></param>
    ''' <param name="Inspectorname"></param>
    ''' <param name="scheduledate"></param>
    ''' <param name="IdChecklist"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetIdProduct(ByVal brand As String, ByVal Model As String, ByVal Inspectorname As String, _
                                  ByVal scheduledate As String, ByRef IdChecklist As Long) As Long
        ' Looks for the first checklist rule that is not deleted and whose start and end dates
        ' include the schedule date. It tries eight patterns from most to least specific:
        ' inspector, brand and model; inspector and brand; inspector and model; inspector only;
        ' brand and model; brand only; model only; and a rule with all three empty. An empty
        ' column in a rule acts as a wildcard only in the patterns that test for it.
        Dim IdServiceType As Long = 0

        Try
            ' An empty schedule date returns 0 and leaves IdChecklist as the caller passed it.
            If scheduledate <> String.Empty Then
                Dim dc As New BrareVio
                Dim obj As New BralaVex.PI_ChecklistManagement
                ' The text is parsed with the current culture, the same way the caller produced it
                ' with ToString.
                Dim dtcurr As DateTime = Convert.ToDateTime(scheduledate)
                ' Each name that is not found gives 0, so that column can then match only rules
                ' that hold 0 there or leave it empty.
                Dim intEmployeeId As Long = (From EB In dc.DormeVelEmployeeBasics Where EB.EmployeeName.ToLower().Trim() = Inspectorname.ToString.ToLower().Trim() Select EB.EmployeeId).FirstOrDefault()
                Dim idBrand As Long = (From EB In dc.PI_EconomicActivities Where EB.Description.ToLower().Trim() = brand.ToString.ToLower().Trim() Select EB.ID).FirstOrDefault()
                Dim idmodal As Long = (From EB In dc.DormeVelMastNaturezas Where EB.Description.ToLower().Trim() = Model.ToString.ToLower().Trim() Select EB.NaturezaId).FirstOrDefault()
                ' This is a deferred query, so each FirstOrDefault below runs it again with its
                ' own extra filter.
                Dim lstChecklist = (From CM In dc.PI_ChecklistManagements Where CM.IsDeleted = False AndAlso CM.StartDate.HasValue AndAlso dtcurr.Date >= CM.StartDate.Value.Date AndAlso CM.EndDate.HasValue AndAlso dtcurr.Date <= CM.EndDate.Value.Date)

                ' Comparing a nullable column gives Nothing when the column is empty, and If(…,
                ' False) turns that into False so such rows drop out.
                obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics = CType(intEmployeeId, Long?) AndAlso a.BrandID_PI_EconomicActivities = CType(idBrand, Long?) AndAlso a.NaturezaId_DormeVelMastNatureza = CType(idmodal, Long?), False)).FirstOrDefault()

                If obj Is Nothing Then
                    obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics = CType(intEmployeeId, Long?) AndAlso a.BrandID_PI_EconomicActivities = CType(idBrand, Long?) AndAlso a.NaturezaId_DormeVelMastNatureza Is Nothing, False)).FirstOrDefault()
                End If

                'Additional checking only if a isnothing and idbrand is nothing then also assign job to default 
                If obj Is Nothing Then
                    obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics = CType(intEmployeeId, Long?) AndAlso a.BrandID_PI_EconomicActivities Is Nothing AndAlso a.NaturezaId_DormeVelMastNatureza = CType(idmodal, Long?), False)).FirstOrDefault()
                End If

                If obj Is Nothing Then
                    obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics = CType(intEmployeeId, Long?) AndAlso a.BrandID_PI_EconomicActivities Is Nothing AndAlso a.NaturezaId_DormeVelMastNatureza Is Nothing, False)).FirstOrDefault()
                End If

                If obj Is Nothing Then
                    obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso a.BrandID_PI_EconomicActivities = CType(idBrand, Long?) AndAlso a.NaturezaId_DormeVelMastNatureza = CType(idmodal, Long?), False)).FirstOrDefault()
                End If

                If obj Is Nothing Then
                    obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso a.BrandID_PI_EconomicActivities = CType(idBrand, Long?) AndAlso a.NaturezaId_DormeVelMastNatureza Is Nothing, False)).FirstOrDefault()
                End If

                If obj Is Nothing Then
                    obj = (From a In lstChecklist Where If(a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso a.BrandID_PI_EconomicActivities Is Nothing AndAlso a.NaturezaId_DormeVelMastNatureza = CType(idmodal, Long?), False)).FirstOrDefault()
                End If

                If obj Is Nothing Then
                    ' Is Nothing tests give a plain Boolean, so this last pattern needs no If
                    ' wrapper.
                    obj = (From a In lstChecklist Where a.Employeeid_DormeVelEmployeeBasics Is Nothing AndAlso a.BrandID_PI_EconomicActivities Is Nothing AndAlso a.NaturezaId_DormeVelMastNatureza Is Nothing).FirstOrDefault()
                End If

                ' When no rule matches, both results keep their earlier values: 0 for the return
                ' value and whatever IdChecklist held.
                If obj IsNot Nothing Then
                    IdChecklist = obj.ServiceTypeId_DormeVelMastServiceType
                    IdServiceType = obj.PIServiceTypeId_PI_tblMasterServiceType
                End If
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
            ' On an exception the checklist id is cleared, and the product id returned is normally
            ' still 0.
            IdChecklist = 0
            Return IdServiceType
        End Try
        Return IdServiceType
    End Function
#End Region

End Class
