Imports BralaVex
Imports IxteVex
Imports PI.Entity.Transactions

Namespace CH
    ''' <summary>
    ''' The integration service (ITransactions, /CH/Transactions.svc): an outside system posts ERP invoice
    ''' data and entities, objects and whole inspections, and reads them back by id. The saves go through
    ''' the inspection save of the business layer (Inspection.SaveInspectionDetail) with the step each
    ''' one is: InspectionSync_Entity, Establishmento, All.
    ''' </summary>
    Public Class Transactions
        Implements CH.ServiceContract.ITransactions

        ''' <summary>
        ''' Hands the whole list to a new InvoiceData instance, whose own UpdateInvoiceData builds
        ''' the response; this method adds no checks of its own.
        ''' </summary>
        Public Function UpdateInvoiceData(lstInvoiceData As List(Of InvoiceData)) As InvoiceDataResponse Implements CH.ServiceContract.ITransactions.UpdateInvoiceData
            Return New InvoiceData().UpdateInvoiceData(lstInvoiceData)
        End Function

        ''' <summary>The user's credentials checked as at login (BLEmployeeBasics.GetValidEmployeeDetail); the token is new for each login.</summary>
        Public Function UserLoginGenerateToken(username As String, password As String) As String Implements CH.ServiceContract.ITransactions.UserLoginGenerateToken
            ' GetValidEmployeeDetail returns a sequence, and only its first match is used; an
            ' empty result means the user name and password did not match.
            Dim user = New BLEmployeeBasics().GetValidEmployeeDetail(username, password).FirstOrDefault()
            ' GetDBString gets the key and an English fallback text, so the error carries the text
            ' stored under msg_InvalidLogin, or the fallback when none is found.
            If user Is Nothing Then Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_InvalidLogin", "Invalid user name or password"), "UserLoginGenerateToken")
            ' Format "N" writes the new Guid as 32 hex digits with no hyphens, so each call
            ' answers with a different token even for the same user.
            user.UserToken = Guid.NewGuid().ToString("N")
            Return user.UserToken
        End Function

        Public Function SaveEntity(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listEntity As Entity) As ServiceResult Implements CH.ServiceContract.ITransactions.SaveEntity
            ' NIF is set to an empty string when it comes as Nothing, AllowCredit falls back to
            ' False when unset, and dbIsUpdateEntity is always True here.
            Dim data As New BLInspectionData With {.dbClientID = clientId, .dbCreatorUserId = userId, .dbModifierUserId = userId,
                .dbEntityID = listEntity.ID, .dbEntityCode = listEntity.Code, .dbEntityName = listEntity.Name, .dbEntityNIF = If(listEntity.NIF, String.Empty),
                .dbID_PI_EntityType = listEntity.EntityTypeId, .dbEntityID_Title = listEntity.TitleId, .dbEntityTelephone = listEntity.Telephone,
                .dbEntityFax = listEntity.Fax, .dbEntityEmail = listEntity.Email, .dbEntityContact = listEntity.Contact, .dbEntityAddress = listEntity.Address,
                .dbEntityDoorNo = listEntity.DoorNo, .dbEntityFloor = listEntity.Floor, .dbEntityBlock = listEntity.Block, .dbEntityPostalCode = listEntity.PostalCode,
                .dbEntityLocation = listEntity.Location, .dbEntityCountryId_DormeVelMastCountry = listEntity.CountryId, .dbEntityCountry = listEntity.Country,
                .dbEntityLatitude = listEntity.Latitude, .dbEntityLongitude = listEntity.Longitude, .dbEntityObservation = listEntity.Observations,
                .dbIsCreditInvoiceEntity = listEntity.AllowCredit.GetValueOrDefault(), .dbErp_ClientCode = listEntity.Erp_ClientCode, .dbIsUpdateEntity = True, .dbProjectProductTypeID = 0}
            ' The entity step answers with the entity id that the save leaves in the data, and the
            ' same id as text for its code.
            Return Save(data, Inspection.QuickUpdationType.InspectionSync_Entity, Function(d) d.dbEntityID, Function(d) d.dbEntityID.ToString())
        End Function

        Public Function SaveObject(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listObject As Establishment) As ServiceResult Implements CH.ServiceContract.ITransactions.SaveObject
            ' The establishment's County is written to both dbObjectCountry and dbCounty; its
            ' owning entity is passed as dbEntityID.
            Dim data As New BLInspectionData With {.dbClientID = clientId, .dbCreatorUserId = userId, .dbModifierUserId = userId,
                .dbObjectID = listObject.ID, .dbEntityID = listObject.ID_PI_Entity, .dbObjectName = listObject.NameofEstablishment, .dbObjectNIF = listObject.NIF,
                .dbObjectAddresses = listObject.Addresses, .dbObjectDoorNo = listObject.DoorNo, .dbObjectFloor = listObject.Floor, .dbObjectBlock = listObject.Block,
                .dbObjectPostalCode = listObject.PostalCode, .dbObjectLocation = listObject.Location, .dbObjectCountry = listObject.County, .dbCounty = listObject.County,
                .dbCountryId_DormeVelMastCountry = listObject.CountryId, .dbLatitude = listObject.Latitude, .dbLongitude = listObject.Longitude,
                .dbObjectEmail = listObject.EMail, .dbObjectTelephone = listObject.Telephone, .dbProjectProductTypeID = 0}
            ' The establishment step answers with the object id that the save leaves in the data,
            ' and that id as text for its code.
            Return Save(data, Inspection.QuickUpdationType.Establishmento, Function(d) d.dbObjectID, Function(d) d.dbObjectID.ToString())
        End Function

        Public Function SaveQuickInspection(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listData As PI.Entity.Transactions.InspectionDetails) As ServiceResult Implements CH.ServiceContract.ITransactions.SaveQuickInspection
            ' Contact and invoice address ids are sent as 0 and the inspection type as "N"; the
            ' caller's SaveType also goes into the data alongside the step chosen below.
            Dim data As New BLInspectionData With {.dbClientID = clientId, .dbCreatorUserId = userId, .dbModifierUserId = userId,
                .dbEntityID = listData.EntityId, .dbEntityCode = listData.EntityCode, .dbEntityName = listData.EntityName, .dbEntityNIF = If(listData.EntityNIF, String.Empty),
                .dbID_PI_EntityType = listData.EntityTypeId, .dbObjectID = listData.ObjectId, .dbObjectName = listData.ObjectName,
                .dbObjectAddresses = listData.ObjectAddress, .dbObjectPostalCode = listData.ObjectPostalCode, .dbObjectLocation = listData.ObjectLocation,
                .dbContactName = listData.ContactName, .dbContactTelephone = listData.ContactTelephone, .dbContactEmail = listData.ContactEmail,
                .dbProjectId = listData.ProjectId, .dbProjectCode = listData.ProjectCode, .dbProjectProductTypeID = listData.ProductId,
                .dbServiceTypeID = listData.ChecklistId, .dbProjectObjectId = listData.ProjectObjectId, .dbScheduleID = listData.ScheduleId,
                .dbScheduleCode = listData.ScheduleCode, .dbScheduleDate = listData.ScheduleDate, .dbScheduleFromHour = listData.StartTime,
                .dbScheduleToHour = listData.EndTime, .dbTechnicalAssignedID = listData.TechnicoId, .dbProjectRequestTypeID = listData.RequestTypeId,
                .dbContactID = 0, .dbID_Establishment_InvoiceAddress = 0, .dbProjectInspectionType = "N"c, .SaveType = listData.SaveType}
            ' A SaveType above zero is cast straight to a QuickUpdationType step; 0 or less runs
            ' every step (All). For example, SaveType 0 saves with All.
            Dim type = If(listData.SaveType > 0, CType(listData.SaveType, Inspection.QuickUpdationType), Inspection.QuickUpdationType.All)
            ' A whole inspection answers with the schedule id the save produced, and the
            ' schedule's own code rather than the id as text.
            Return Save(data, type, Function(d) d.dbScheduleID, Function(d) d.dbScheduleCode)
        End Function

        ''' <summary>One step of the inspection save; the id and code it answers with are read from the data the save wrote back.</summary>
        Private Function Save(data As BLInspectionData, type As Inspection.QuickUpdationType, id As Func(Of BLInspectionData, Long), code As Func(Of BLInspectionData, String)) As ServiceResult
            Dim messageKey As String = String.Empty
            Dim fieldKey As String = String.Empty
            ' The enum step is passed to the business layer as its Integer value.
            Dim saveType As Integer = type
            ' After this call, messageKey and fieldKey hold what the save reported, and the data
            ' holds the ids it wrote.
            Call New Inspection().SaveInspectionDetail(data, messageKey, fieldKey, saveType)
            ' Success is judged only by the id the save left in the data: an id above zero counts
            ' as saved. For example, an entity sent with ID 0 that the save stores as 57 gives
            ' IsSuccess True, and for the entity step Code "57".
            Dim result As New ServiceResult With {.ID = id(data), .IsSuccess = id(data) > 0}
            If result.IsSuccess Then
                result.Code = code(data)
            Else
                ' When the id stays 0, the save's own message key becomes the error code; with no
                ' key, msg_NotSaved is used.
                result.ErrorCode = If(String.IsNullOrEmpty(messageKey), "msg_NotSaved", messageKey)
            End If
            ' messageKey is the save's message (e.g. "Added", or the validation that stopped it), fieldKey the field concerned.
            If Not String.IsNullOrEmpty(messageKey) OrElse Not result.IsSuccess Then
                ' The save's key is preferred. A failure with no key falls back to the error code,
                ' so a failed result always gets a message.
                Dim key = If(String.IsNullOrEmpty(messageKey), result.ErrorCode, messageKey)
                ' GetDBString gets the key as its fallback too, so an unknown key shows as itself.
                ' A non-empty fieldKey is added in brackets, for example "text (NIF)".
                result.Message = BaseBusiness.GetDBString(key, key) & If(String.IsNullOrEmpty(fieldKey), "", " (" & fieldKey & ")")
            End If
            ' A save that succeeds with no message key comes back with Message left unset.
            Return result
        End Function

        Public Function GetEntityDetailsById(entityId As Long) As PI.Entity.Transactions.Entity Implements CH.ServiceContract.ITransactions.GetEntityDetailsById
            ' Only the first row GetPIEntity finds is used; an unknown id gives Nothing rather
            ' than an error.
            Dim e = New BLEntity().GetPIEntity(entityId).FirstOrDefault()
            If e Is Nothing Then Return Nothing
            ' Fields are copied one to one. URL is returned even though SaveEntity does not write
            ' it.
            Return New PI.Entity.Transactions.Entity With {.ID = e.dbID, .Code = e.dbCode, .Name = e.dbName, .NIF = e.dbNIF, .EntityTypeId = e.dbID_PI_EntityType,
                .TitleId = e.dbID_PI_Title, .Telephone = e.dbTelephone, .Fax = e.dbFax, .Email = e.dbEmail, .URL = e.dbURL, .Contact = e.dbContact,
                .Address = e.dbAddress, .DoorNo = e.dbDoorNo, .Floor = e.dbFloor, .Block = e.dbBlock, .PostalCode = e.dbPostalCode, .Location = e.dbLocation,
                .CountryId = e.dbCountryId_DormeVelMastCountry, .Country = e.dbCountry, .Latitude = e.dbLatitude, .Longitude = e.dbLongitude,
                .Observations = e.dbObservations, .AllowCredit = e.dbAllowCredit, .Erp_ClientCode = e.dbErp_ClientCode}
        End Function

        ''' <summary>The object of the client's entities (clientId 0: any client's).</summary>
        Public Function GetObjectDetailsById(establishmentId As Long, clientId As Integer) As PI.Entity.Transactions.Establishment Implements CH.ServiceContract.ITransactions.GetObjectDetailsById
            ' The method returns Nothing before any database context is opened when the business
            ' layer finds no establishment.
            Dim o = New BLEstablishment().GetPIEstablishmentbyId(establishmentId).FirstOrDefault()
            If o Is Nothing Then Return Nothing
            Using db As New BrareVio
                ' A second query fetches what the establishment row from the business layer does
                ' not give here: the parent's id and name, and the name of the owning entity.
                Dim row = db.PI_Establishments.Where(Function(a) a.ID = establishmentId).Select(Function(a) New With {a.ParentId, .ParentName = a.ParentEstablishmentName, .Entity = a.PI_Entity.Name}).FirstOrDefault()
                ' row may be Nothing, so every value from it is read with ?. and becomes Nothing.
                ' EntityName uses the business-layer name first and the entity name from the query
                ' only when that is Nothing.
                Return New PI.Entity.Transactions.Establishment With {.ID = o.dbID, .ID_PI_Entity = o.dbID_PI_Entity, .EntityName = If(o.dbEntityName, row?.Entity),
                    .NameofEstablishment = o.dbNameofEstablishment, .NIF = o.dbNIF, .Addresses = o.dbAddresses, .DoorNo = o.dbDoorNo, .Floor = o.dbFloor,
                    .Block = o.dbBlock, .PostalCode = o.dbPostalCode, .Location = o.dbLocation, .County = o.dbCounty, .District = o.dbDistrict,
                    .CountryId = o.dbCountryId_DormeVelMastCountry, .Latitude = o.dbLatitude, .Longitude = o.dbLongitude, .EMail = o.dbEMail,
                    .Telephone = o.dbTelephone, .ParentId = row?.ParentId, .ParentEstablishmentName = row?.ParentName, .ValidityDate = o.dbValidityDate}
            End Using
        End Function

        Public Function GetScheduleDetailsById(scheduleId As Long, clientId As Integer) As PI.Entity.Transactions.Schedule Implements CH.ServiceContract.ITransactions.GetScheduleDetailsById
            Using db As New BrareVio
                ' Deleted schedules are left out, and clientId 0 skips the client check. A match
                ' with no rows, or one that the client check excludes, returns Nothing from
                ' FirstOrDefault.
                Return (From a In db.DormeVelAgendamentors
                        Where a.AgendamentorId = scheduleId AndAlso Not a.IsDeleted AndAlso (clientId = 0 OrElse a.DormeVelProjectBasic.ClientId = clientId)
                        Select New PI.Entity.Transactions.Schedule With {.AgendamentorId = a.AgendamentorId, .Code = a.Code, .ReferenceNumber = a.ReferenceNumber,
                            .CustomerReferenceNumber = a.CustomerReferenceNumber, .ProjectId = a.ProjectId, .ProjectObjectId = a.ProjectObjectId,
                            .ProjectServiceId = a.ProjectServiceId, .ChecklistId = a.DormeVelProjectService.ServiceId, .TechnicoId = a.TechnicoId,
                            .ScheduleDate = a.ScheduleDate, .StartTime = a.StartTime, .EndTime = a.EndTime, .AgendamentorStatusId = a.AgendamentorStatusId,
                            .StatusId = a.StatusID_PI_StatusInformation, .RequestTypeId = a.ID_PI_RequestType, .InspectionType = If(a.InspectionType.HasValue, a.InspectionType.Value.ToString(), Nothing),
                            .ParentAgendamentorId = a.ParentAgendamentorId, .Description = a.Description, .Price = a.Price, .VATPercent = a.VATPercent,
                            .Longitude_X = a.Longitude_X, .Lattitude_Y = a.Lattitude_Y, .PinColorCode = a.PinColorCode, .IsHoldInspection = a.IsHoldInspection}).FirstOrDefault()
            End Using
        End Function
    End Class
End Namespace
