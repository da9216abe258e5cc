Imports BralaVex

Partial Public Class BLAssociatedEntities

    ''' <summary>
    ''' Every entity link of an establishment (object), with the linked entity's name, NIF and
    ''' address, the entity type's description and the names of the object and of its invoice
    ''' address. The query is deferred so callers can filter and page it.
    ''' </summary>
    Private Function GetData() As IQueryable(Of BLAssociatedEntities)
        ' The context is created here and not disposed, and the returned query stays bound to it,
        ' so every later filter, page or enumeration runs against this same context.
        Dim db As New BrareVio
        ' The two Group Join plus DefaultIfEmpty pairs are left outer joins: a link with no entity
        ' or no invoice address still yields a row, with the entity fields or dbInvoiceObject left
        ' Nothing. The plain Join to the object is inner, so a link whose establishment id matches
        ' no establishment is dropped. For the missing ids, the nullable fields keep Nothing while
        ' dbEntityID and dbInvoiceObjectID fall back to 0; for example, a link with ID_PI_Entity
        ' Nothing gives dbID_PI_Entity Nothing and dbEntityID 0. Rows come in ascending link id,
        ' and dbEntity and dbEntityName both take the entity's name.
        Return From OAE In db.PI_ObjectAssociatedEntities
               Group Join EN In db.PI_Entities On OAE.ID_PI_Entity Equals EN.ID Into Entities = Group
               From EN In Entities.DefaultIfEmpty()
               Group Join INV In db.PI_Establishments On OAE.ID_Establishment_InvoiceAddress Equals INV.ID Into Invoices = Group
               From INV In Invoices.DefaultIfEmpty()
               Join OBJ In db.PI_Establishments On OAE.ID_PI_Establishment Equals OBJ.ID
               Order By OAE.ID
               Select New BLAssociatedEntities With {
                   .dbID = OAE.ID,
                   .dbID_PI_Establishment = OAE.ID_PI_Establishment,
                   .dbObjectName = OBJ.NameofEstablishment,
                   .dbID_PI_Entity = OAE.ID_PI_Entity,
                   .dbEntityID = If(OAE.ID_PI_Entity, 0),
                   .dbEntity = EN.Name,
                   .dbEntityName = EN.Name,
                   .dbNIF = EN.NIF,
                   .dbAddress = EN.Address,
                   .dbDoorNo = EN.DoorNo,
                   .dbFloor = EN.Floor,
                   .dbBlock = EN.Block,
                   .dbLocation = EN.Location,
                   .dbCountry = EN.Country,
                   .dbRegion = EN.DormeVelMastRegion.Description,
                   .dbPostalCode = EN.PostalCode,
                   .dbID_PI_EntityType = OAE.ID_PI_EntityType,
                   .dbEntityTypeDesc = OAE.PI_EntityType.Description,
                   .dbEntityType = OAE.EntityType,
                   .dbID_PI_TblMasterServiceType = OAE.ID_PI_TblMasterServiceType,
                   .dbProduct = OAE.Product,
                   .dbStartDate = OAE.StartDate,
                   .dbActive = OAE.Active,
                   .dbComment = OAE.Comment,
                   .dbAgendamentorId_DormeVelAgendamentor = OAE.AgendamentorId_DormeVelAgendamentor,
                   .dbID_Establishment_InvoiceAddress = OAE.ID_Establishment_InvoiceAddress,
                   .dbInvoiceObjectID = If(OAE.ID_Establishment_InvoiceAddress, 0),
                   .dbInvoiceObject = INV.NameofEstablishment,
                   .dbCreatedUserId = OAE.CreatedUserId,
                   .dbCreatedDate = OAE.CreatedDate,
                   .dbModifiedUserId = OAE.ModifiedUserId,
                   .dbModifiedDate = OAE.ModifiedDate}
    End Function

End Class
