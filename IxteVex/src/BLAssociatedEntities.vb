' Business object that links an establishment to related entities, each link tagged with an entity
' type code, and is serialized as a data contract. Reads and duplicate checks query the BrareVio
' data context directly. Writes go through DLAssociatedEntities after the shared
' GetAssociatedEntities overload maps this object onto a PI_ObjectAssociatedEntity row. The paging
' and single-record reads filter the sequence returned by GetData. The objectId/productId overload
' collects the active invoice-object, distributor and comercializadora entities of one
' establishment and product into a single object.
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Data.SqlClient
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports System.Dynamic

<DataContract()>
    Partial Public Class BLAssociatedEntities
              Inherits BaseBusiness

        <DataMember()> Public Property dbID As Long
        <DataMember()> Public Property dbID_PI_Establishment As Long
        <DataMember()> Public Property dbID_PI_Entity As Long?
        <DataMember()> Public Property dbDistributorEntityType As Long?
        ''' <summary>
        ''' The distributor id is not copied by the shared mapping; the objectId/productId lookup
        ''' fills it from an active "D" row.
        ''' </summary>
        <DataMember()> Public Property dbID_PI_Entity_Distributor As Long?
        <DataMember()> Public Property dbID_Establishment_InvoiceAddress As Long?
        <DataMember()> Public Property dbEntity As String
        <DataMember()> Public Property dbID_PI_EntityType As Long?
        <DataMember()> Public Property dbEntityType As String
        <DataMember()> Public Property dbEntityTypeDesc As String
        <DataMember()> Public Property dbID_PI_TblMasterServiceType As Integer?
        <DataMember()> Public Property dbProduct As String
        <DataMember()> Public Property dbStartDate As Date?
        <DataMember()> Public Property dbActive As Boolean?
        <DataMember()> Public Property dbComment As String
        <DataMember()> Public Property dbObjectName As String
        <DataMember()> Public Property dbAgendamentorId_DormeVelAgendamentor As Long?

        <DataMember()> Public Property dbCreatedUserId As Long?
        <DataMember()> Public Property dbCreatedDate As Date?
        <DataMember()> Public Property dbModifiedUserId As Long?
        <DataMember()> Public Property dbModifiedDate As Date?
        ''' <summary>
        ''' No member from here to the end of the property list is copied by the shared
        ''' GetAssociatedEntities mapping, so values set here are not saved by the insert or update
        ''' methods.
        ''' </summary>
        <DataMember()> Public Property dbShortEntityType As String
        <DataMember()> Public Property dbIsRealEntity As Boolean

        <DataMember()> Public Property dbEntityID As Long
        <DataMember()> Public Property dbEntityName As String
        <DataMember()> Public Property dbNIF As String
        <DataMember()> Public Property dbAddress As String
        <DataMember()> Public Property dbDoorNo As String
        <DataMember()> Public Property dbFloor As String
        <DataMember()> Public Property dbBlock As String
        <DataMember()> Public Property dbLocation As String
        <DataMember()> Public Property dbCountry As String
        <DataMember()> Public Property dbRegion As String
        <DataMember()> Public Property dbPostalCode As String
        <DataMember()> Public Property dbInvoiceObjectID As Long
        Public Property _dbInvoiceObject As String
        ''' <summary>
        ''' Serialized under this name; the backing _dbInvoiceObject is public but has no DataMember
        ''' attribute, so only this wrapper is part of the contract.
        ''' </summary>
        <DataMember()> Public Property dbInvoiceObject As String
            Get
                Return _dbInvoiceObject
            End Get
            Set(value As String)
                _dbInvoiceObject = value
            End Set
        End Property
        <DataMember()> Public Property dbComercializadoraEntityType As Long?
        <DataMember()> Public Property dbID_PI_Entity_Comercializadora As Long?

        Public Function GetAssociatedEntitiesPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                           ByRef recordCount As Integer, ByVal startDate As Date, ByVal establishmentid As Long) As List(Of BLAssociatedEntities)

            ' Only active rows of the given establishment pass; dbActive is nullable, and a row
            ' whose flag is Nothing does not pass either.
            Dim result = GetData().Where(Function(w) w.dbID_PI_Establishment = establishmentid AndAlso w.dbActive = True)
            ' A startDate of Nothing is Date.MinValue and means no date filter; any other value
            ' keeps rows that start on the same calendar day, whatever their time of day.
            If (startDate <> Nothing) Then
                result = result.Where(Function(a) a.dbStartDate IsNot Nothing AndAlso (a.dbStartDate.Value.Day = startDate.Day AndAlso
                (a.dbStartDate.Value.Month = startDate.Month) _
                AndAlso (a.dbStartDate.Value.Year = startDate.Year)))
            End If
            ' pageIndex is zero-based and is reused as the row offset: page 2 with pageSize 10
            ' skips 20 rows and returns rows 21 to 30.
            pageIndex = pageIndex * pageSize
            ' recordCount is the total after filtering but before Skip/Take, so callers can work
            ' out the number of pages.
            recordCount = result.Count
            Return result.Skip(pageIndex).Take(pageSize).ToList

        End Function

        Public Shared Sub InsertEstablishmentAssociatedEntities(ByVal pEstablishmentID As Integer, ByVal pLoginUserId As Integer)

            Dim objData = New BrareVio

            ' Joins the establishment to its owning entity so that the entity's type can be
            ' copied; the lambda parameter named EN is the joined pair, with EN.ET the
            ' establishment and EN.EN the entity. The built row has EntityType "C", is active, and
            ' keeps dbID 0.
            Dim result = (From ET In objData.PI_Establishments
                        Join EN In objData.PI_Entities
                        On ET.ID_PI_Entity Equals EN.ID
                        Where ET.ID = pEstablishmentID).Select(Function(EN) New BLAssociatedEntities With
                                                {.dbID_PI_Establishment = pEstablishmentID,
                                                 .dbID_PI_Entity = EN.ET.ID_PI_Entity,
                                                 .dbID_PI_EntityType = EN.EN.ID_PI_EntityType,
                                                 .dbStartDate = GetCurrentDateTime(Nothing, 0),
                                                 .dbActive = 1,
                                                 .dbComment = "",
                                                 .dbEntityType = "C",
                                                 .dbCreatedUserId = pLoginUserId,
                                                 .dbCreatedDate = Now})

            ' Only the first joined row is mapped and handed to DLAssociatedEntities.
            DLAssociatedEntities.InsertEstablishmentAssociatedEntities(GetAssociatedEntities(result.FirstOrDefault))

        End Sub

        Public Shared Sub InsertProjectEntityAssociatedEntities(ByVal obj As BLAssociatedEntities)
            DLAssociatedEntities.InsertProjectEntityAssociatedEntities(GetAssociatedEntities(obj))
        End Sub

        ''' <summary>
        ''' Shared field-by-field mapping used by every insert and update in this class; it copies
        ''' only the stored columns, including dbID, so an update targets the row with that ID and a
        ''' new object carries 0.
        ''' </summary>
        Public Shared Function GetAssociatedEntities(ByVal pAssociatedentites As BLAssociatedEntities) As PI_ObjectAssociatedEntity
            Dim lret As PI_ObjectAssociatedEntity

            lret = New PI_ObjectAssociatedEntity With { _
              .ID = pAssociatedentites.dbID,
              .ID_PI_Establishment = pAssociatedentites.dbID_PI_Establishment,
              .ID_PI_Entity = pAssociatedentites.dbID_PI_Entity,
              .ID_PI_EntityType = pAssociatedentites.dbID_PI_EntityType,
              .Product = pAssociatedentites.dbProduct,
              .ID_PI_TblMasterServiceType = pAssociatedentites.dbID_PI_TblMasterServiceType,
              .StartDate = pAssociatedentites.dbStartDate,
              .Active = pAssociatedentites.dbActive,
              .Comment = pAssociatedentites.dbComment,
              .CreatedUserId = pAssociatedentites.dbCreatedUserId,
              .CreatedDate = pAssociatedentites.dbCreatedDate,
              .ModifiedUserId = pAssociatedentites.dbModifiedUserId,
              .ModifiedDate = pAssociatedentites.dbModifiedDate,
              .AgendamentorId_DormeVelAgendamentor = pAssociatedentites.dbAgendamentorId_DormeVelAgendamentor,
              .ID_Establishment_InvoiceAddress = pAssociatedentites.dbID_Establishment_InvoiceAddress,
              .EntityType = pAssociatedentites.dbEntityType
             }

            Return lret
        End Function

        ''' <summary>
        ''' True when another row has the same establishment, entity type code, service type and
        ''' entity, which makes this a duplicate check before saving.
        ''' </summary>
        Public Function CheckAlreadyExists(ByVal pAssociatedentites As BLAssociatedEntities) As Boolean
            Dim result = (From OAE In New BrareVio().PI_ObjectAssociatedEntities
                          Where
                           (OAE.ID_PI_Establishment = pAssociatedentites.dbID_PI_Establishment And OAE.EntityType = pAssociatedentites.dbEntityType And OAE.ID_PI_TblMasterServiceType = pAssociatedentites.dbID_PI_TblMasterServiceType And OAE.ID_PI_Entity = pAssociatedentites.dbID_PI_Entity)).AsQueryable

            ' A dbID of 0 means a new record. A nonzero dbID leaves out the record's own row, so
            ' saving an unchanged record is not reported as a duplicate: editing row 5 whose only
            ' match is row 5 gives a count of 0 and returns False.
            If pAssociatedentites.dbID <> Nothing Then
                result = result.Where(Function(qry) qry.ID <> pAssociatedentites.dbID)
            End If

            If result.Count > 0 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns whatever Long value DLAssociatedEntities.InsertObjectAssociatedEntities gives
        ''' back.
        ''' </summary>
        Public Function CreateObjectAssociatedEntities(ByVal pAssociatedentites As BLAssociatedEntities) As Long
            Return DLAssociatedEntities.InsertObjectAssociatedEntities(GetAssociatedEntities(pAssociatedentites))
        End Function

        Public Function GetObjectAssociatedEntities(ByVal id As Long) As BLAssociatedEntities
            ' Nothing when no row has this id.
            Return GetData().Where(Function(a) a.dbID = id).FirstOrDefault
        End Function

        Public Function UpdateionObjectAssociatedEntities(ByVal pAssociatedentites As BLAssociatedEntities) As Long
            DLAssociatedEntities.UpdateObjectAssociatedEntities(GetAssociatedEntities(pAssociatedentites))
            ' Return Nothing in a Long function yields 0, so callers always get 0 here.
            Return Nothing
        End Function

        ''' <summary>
        ''' Like the update, this returns 0 whatever the delete does.
        ''' </summary>
        Public Function DeleteObjectAssociatedEntities(ByVal id As Long) As Long
            DLAssociatedEntities.DeleteObjectAssociatedEntities(id)
            Return Nothing
        End Function

        ''' <summary>
        ''' Looks up a PI_ProductEntities row by its ID and returns that row's entity type id;
        ''' FirstOrDefault gives the default value when no row has that ID.
        ''' </summary>
        Public Function GetEntityType(ByVal id As Long) As Long

            Dim result = (From PE In New BrareVio().PI_ProductEntities
                        Where PE.ID = id).Select(Function(PE) PE.ID_PI_EntityType)

            Return result.FirstOrDefault

        End Function

        ''' <summary>
        ''' For one establishment (objectId) and service type (productId), runs three separate
        ''' queries, one for each of the "IO", "D" and "O" codes, and takes the first active row for
        ''' each. The entity ids from those rows go into a fresh object.
        ''' </summary>
        Public Function GetAssociatedEntities(ByVal objectId As Long, ByVal productId As Integer) As BLAssociatedEntities

            Try
                Dim bl = New BLAssociatedEntities
                Using db = New BrareVio

                    '-------------------INVOICE OBJECT---------------
                    Dim objInvoice = (From OAE In db.PI_ObjectAssociatedEntities
                                      Where OAE.EntityType = "IO" AndAlso OAE.Active = True AndAlso OAE.ID_PI_Establishment = objectId AndAlso OAE.ID_PI_TblMasterServiceType = productId
                                      ).Select(Function(OAE) New With {OAE.ID_PI_Entity, OAE.ID_Establishment_InvoiceAddress}).FirstOrDefault

                    If objInvoice IsNot Nothing Then
                        bl.dbID_PI_Entity = objInvoice.ID_PI_Entity
                        If (objInvoice.ID_Establishment_InvoiceAddress IsNot Nothing) Then
                            bl.dbID_Establishment_InvoiceAddress = objInvoice.ID_Establishment_InvoiceAddress
                        Else
                            ' The invoice row has no address of its own, so the ID of the invoice
                            ' entity's default establishment is used instead.
                            Dim invoiceAddress = (From ES In db.PI_Establishments
                                                Where ES.IsDefault = True AndAlso ES.ID_PI_Entity = objInvoice.ID_PI_Entity).Select(Function(ES) ES.ID).FirstOrDefault
                            ' FirstOrDefault gives 0 when the entity has no default establishment,
                            ' and the field then stays Nothing.
                            If invoiceAddress > 0 Then
                                bl.dbID_Establishment_InvoiceAddress = invoiceAddress
                            End If
                        End If
                    End If
                    '-------------------DISTRIBUDOR OBJECT---------------
                    Dim objdistributor = (From OAE In db.PI_ObjectAssociatedEntities
                                          Where OAE.EntityType = "D" AndAlso OAE.Active = True AndAlso OAE.ID_PI_Establishment = objectId AndAlso OAE.ID_PI_TblMasterServiceType = productId
                                              ).Select(Function(OAE) New With {OAE.ID_PI_Entity}).FirstOrDefault

                    ' Only the distributor's entity id is taken; its row's invoice address is not
                    ' read.
                    If objdistributor IsNot Nothing Then bl.dbID_PI_Entity_Distributor = objdistributor.ID_PI_Entity

                    '-------------------Comertializadora OBJECT---------------
                    Dim objComercializadora = (From OAE In db.PI_ObjectAssociatedEntities
                                      Where OAE.EntityType = "O" AndAlso OAE.Active = True AndAlso OAE.ID_PI_Establishment = objectId AndAlso OAE.ID_PI_TblMasterServiceType = productId
                                      ).Select(Function(OAE) New With {OAE.ID_PI_Entity}).FirstOrDefault

                    If objComercializadora IsNot Nothing Then
                        bl.dbID_PI_Entity_Comercializadora = objComercializadora.ID_PI_Entity
                    End If
                End Using
                ' A field with no matching active row stays Nothing, so an object with every field
                ' empty means nothing was found; Nothing itself is returned only after an
                ' exception has been logged.
                Return bl
            Catch ex As Exception
                Logger.ErrorLog(ex)
                Return Nothing
            End Try

        End Function

    End Class
