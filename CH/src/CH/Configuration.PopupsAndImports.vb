Imports System.Linq.Dynamic.Core
Imports BralaVex
Imports IxteVex
Imports PI.Entity

Namespace CH
    ''' <summary>
    ''' The IConfiguration operations no business method does whole: the entity and object popups, and the quarterly
    ''' objective imports. A quarterly objective import is a dbo.PI_INSP_IMPORT row of a client and vertical
    ''' (ClientID_DormeVelClientBasic, ID_Verticals: the inspection imports leave them empty), its lines the
    ''' PI_INSP_IMPORT_DETAIL rows with the object and schedule each created.
    ''' </summary>
    Partial Public Class Configuration

#Region "BLCommon"
        ''' <summary>Entities of the entity type whose code is EntityType (e.g. "C", "D"; empty: all types but "C"),
        ''' by name, pageIndex being the row offset as in the other popups.</summary>
        Public Function GetPagingEntityPopup(EntityType As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEntity) Implements CH.ServiceContract.IConfiguration.GetPagingEntityPopup
            Dim entityTypeId As Long = If(String.IsNullOrEmpty(EntityType), 0, BLEntityType.GetByEntityTypes(EntityType(0)).Select(Function(t) t.dbID).FirstOrDefault())
            If entityTypeId = 0 AndAlso Not String.IsNullOrEmpty(EntityType) Then
                recordCount = 0
                Return New List(Of BLEntity)
            End If
            Return New BLEntity().GetSearchEntityPagingData(pageIndex, pageSize, recordCount, filterCondition, "dbName ASC", entityTypeId)
        End Function
#End Region

#Region "Quarterly Objective Import / Export"
        Public Function GetQuarterlyObjectiveImportByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of QuarterlyObjectiveImport) Implements CH.ServiceContract.IConfiguration.GetQuarterlyObjectiveImportByPaging
            Dim db As New BrareVio
            Dim fromDate = ImportFromDate.Date, toDate = ImportToDate.Date.AddDays(1)
            Dim rows = From a In db.PI_INSP_IMPORTs
                          Where a.ClientID_DormeVelClientBasic = ClientID AndAlso a.ID_Verticals = VerticalID AndAlso a.Deleted.GetValueOrDefault(False) = False _
                                AndAlso a.CreatedDate >= fromDate AndAlso a.CreatedDate < toDate
                          Order By a.CreatedDate Descending
                          Select New QuarterlyObjectiveImport With {.ID = a.ID, .FileCode = a.FileCode, .FileName = a.FileName, .FilePath = a.FilePath,
                              .FileStatus = a.FileStatus, .SuccessCount = a.Insp_Success_Count, .ErrorCount = a.Insp_Error_Count, .TotalCount = a.Totla_Inspection,
                              .Deleted = a.Deleted, .ClientId = a.ClientID_DormeVelClientBasic, .CreatedUserId = a.CreatedUserId, .CreatedDate = a.CreatedDate,
                              .CreatedUserName = (From Emp In db.DormeVelEmployeeBasics Where Emp.EmployeeId = a.CreatedUserId Select Emp.EmployeeName).FirstOrDefault()}
            If Not String.IsNullOrEmpty(filterContition) Then rows = rows.Where(filterContition)
            recordCount = rows.Count()
            Return rows.Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End Function

        Public Function GetQuarterlyObjectiveImportDetailsByPaging(ID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of QuarterlyObjectiveImportDetails) Implements CH.ServiceContract.IConfiguration.GetQuarterlyObjectiveImportDetailsByPaging
            Dim db As New BrareVio
            Dim fromDate = ImportFromDate.Date, toDate = ImportToDate.Date.AddDays(1)
            Dim lines = From d In db.PI_INSP_IMPORT_DETAILs
                        Where d.ID_PI_INSP_IMPORT = ID AndAlso d.PI_INSP_IMPORT.CreatedDate >= fromDate AndAlso d.PI_INSP_IMPORT.CreatedDate < toDate
                        Order By d.ID
                        Select New QuarterlyObjectiveImportDetails With {.ID = d.ID, .ID_QuarterlyObjectiveImport = d.ID_PI_INSP_IMPORT,
                            .ProjectId = CType(d.DormeVelProjectObject.ProjectId, Integer?), .ProjectObjectId = d.ProjectObjectId_DormeVelProjectObjects,
                            .ScheduleId = d.AgendamentorId_DormeVelAgendamentor, .EntityName = d.DormeVelProjectObject.DormeVelProjectBasic.PI_Entity.Name,
                            .ObjectName = d.DormeVelProjectObject.ObjectName, .RecordStatus = d.RecordStatus, .CreatedDate = d.DormeVelAgendamentor.CreatedDate}
            If Not String.IsNullOrEmpty(filterContition) Then lines = lines.Where(filterContition)
            recordCount = lines.Count()
            Return lines.Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End Function

        ''' <summary>True when import ID of the client and vertical has lines to show.</summary>
        Public Function GetQuarterlyObjectiveImportDetailsByPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, UserID As Integer, ID As Long) As Boolean Implements CH.ServiceContract.IConfiguration.GetQuarterlyObjectiveImportDetailsByPaging
            Dim db As New BrareVio
            Return db.PI_INSP_IMPORT_DETAILs.Any(Function(d) d.ID_PI_INSP_IMPORT = ID AndAlso d.PI_INSP_IMPORT.ClientID_DormeVelClientBasic = ClientID AndAlso d.PI_INSP_IMPORT.ID_Verticals = VerticalID)
        End Function

        ''' <summary>Undoes an import: the schedules it created are deleted (IsDeleted) and the import is marked deleted
        ''' (FileStatus IMP_DELETED). False when the client and vertical have no such import left.</summary>
        Public Function DoRollBack(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, importId As Integer) As Boolean Implements CH.ServiceContract.IConfiguration.DoRollBack
            Dim db As New BrareVio
            Dim import = db.PI_INSP_IMPORTs.FirstOrDefault(Function(a) a.ID = importId AndAlso a.ClientID_DormeVelClientBasic = clientId AndAlso a.ID_Verticals = verticalId AndAlso a.Deleted.GetValueOrDefault(False) = False)
            If import Is Nothing Then Return False
            For Each schedule In (From d In db.PI_INSP_IMPORT_DETAILs Where d.ID_PI_INSP_IMPORT = importId AndAlso d.DormeVelAgendamentor IsNot Nothing Select d.DormeVelAgendamentor).ToList()
                schedule.IsDeleted = True
                schedule.ModifiedUserId = userId
                schedule.ModifiedDate = Now
            Next
            import.Deleted = True
            import.FileStatus = CInt(ErrorCode.QuarterlyObjectiveImportStatus.IMP_DELETED).ToString()
            import.ModifiedUserId = userId
            import.ModifiedDate = Now
            db.SubmitChanges()
            Return True
        End Function
#End Region

#Region "BLAssociatedEntities"
        ''' <summary>Entities that can be associated to an object of the product: linked to it (PI_EntityProduct) or of
        ''' an entity type it takes (PI_ProductEntity); productId 0: any. entityType, when a type code ("C", "D", "O"),
        ''' keeps that type only ("IO", the invoice entity, may be of any type). The search text is contained in
        ''' "name, NIF"; by name, pageIndex being the row offset as in the other popups.</summary>
        Public Function GetEntityPopupData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Integer, entityType As String) As List(Of BLAssociatedEntities) Implements CH.ServiceContract.IConfiguration.GetEntityPopupData
            Dim db As New BrareVio
            Dim entities = db.PI_Entities.Where(Function(en) Not en.IsDeleted)
            If productId > 0 Then
                entities = entities.Where(Function(en) db.PI_EntityProducts.Any(Function(ep) ep.ID_PI_Entity = en.ID AndAlso ep.PIServiceTypeId_PI_TblMasterServiceType = productId) _
                                              OrElse db.PI_ProductEntities.Any(Function(pe) pe.ID_PI_EntityType = en.ID_PI_EntityType AndAlso pe.PIServiceTypeId_PI_tblMasterServiceType = productId))
            End If
            If entityType IsNot Nothing AndAlso entityType.Length = 1 Then
                Dim code As Char = entityType(0)
                entities = entities.Where(Function(en) en.PI_EntityType.EntityType = code)
            End If
            If Not String.IsNullOrEmpty(filterCondition) Then
                Dim text = filterCondition.ToLower()
                entities = entities.Where(Function(en) (en.Name & If(en.NIF Is Nothing OrElse en.NIF = "", "", ", " & en.NIF)).ToLower().Contains(text))
            End If
            recordCount = entities.Count()
            Return (From en In entities.OrderBy(Function(e) e.Name).Skip(pageIndex).Take(pageSize)
                    Select New BLAssociatedEntities With {.dbEntityID = en.ID, .dbID_PI_Entity = en.ID, .dbEntityName = en.Name, .dbEntity = en.Name,
                        .dbNIF = en.NIF, .dbAddress = en.Address, .dbDoorNo = en.DoorNo, .dbFloor = en.Floor, .dbBlock = en.Block, .dbLocation = en.Location,
                        .dbCountry = en.Country, .dbPostalCode = en.PostalCode, .dbID_PI_EntityType = en.ID_PI_EntityType,
                        .dbEntityTypeDesc = en.PI_EntityType.Description, .dbShortEntityType = CStr(en.PI_EntityType.EntityType)}).ToList()
        End Function

        ''' <summary>The objects (establishments) of the entity to choose the invoice address from (BLInvoiceReport.GetObject).</summary>
        Public Function GetPagingObjectPopup(entityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLAssociatedEntities) Implements CH.ServiceContract.IConfiguration.GetPagingObjectPopup
            Return New BLInvoiceReport().GetObject(pageIndex, pageSize, recordCount, filterCondition, 0, entityId).Select(Function(o) New BLAssociatedEntities With {
                .dbEntityID = o.dbEntityID, .dbID_PI_Entity = o.dbEntityID, .dbEntityName = o.dbEntityName, .dbEntity = o.dbEntityName,
                .dbInvoiceObjectID = o.dbObjectID, .dbID_Establishment_InvoiceAddress = o.dbObjectID, .dbInvoiceObject = o.dbObjectName,
                .dbObjectName = o.dbObjectName, .dbLocation = o.dbLocation}).ToList()
        End Function
#End Region

    End Class
End Namespace
