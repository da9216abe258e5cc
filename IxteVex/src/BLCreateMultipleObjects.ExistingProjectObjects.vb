Imports BralaVex

Partial Public Class BLCreateMultipleObjects

    ''' <summary>
    ''' The project's existing objects (type "O", not deleted), in creation order, each as a
    ''' read-only grid row with its establishment, invoice address, contact, nature, request type,
    ''' inspection counts, price and first service and schedule. Their GenerateQty is 0, so saving
    ''' the grid generates nothing new for them.
    ''' </summary>
    Private Function GetExistingProjectObjects(ByVal pProjectId As Long) As List(Of BLCreateMultipleObjects)
        ' Runs in two steps. The first query is materialised with ToList while the context is
        ' still open. The second builds grid rows from those in-memory results, so no query runs
        ' after the Using ends.
        Using db As New BrareVio
            ' ProjectServiceId takes the object's lowest service ID. ScheduleId takes its highest
            ' non-deleted agendamentor ID, i.e. the most recent schedule. The CType to Integer?
            ' lets an object with no service or schedule yield Nothing, which later becomes 0.
            Dim objects = (From PO In db.DormeVelProjectObjects
                           Where PO.ProjectId = pProjectId AndAlso PO.GoObjectType = "O" AndAlso Not PO.IsDeleted
                           Order By PO.ProjectObjectId
                           Select PO.ProjectObjectId, PO.EstablishmentID, PO.ID_Establishment_InvoiceAddress, PO.ID_PI_Contacts,
                                  PO.NaturezaId, PO.ID_PI_RequestType, PO.INS_DIS_COUNT, PO.INS_NO_DISP_COUNT, PO.REINS_DIS_COUNT,
                                  PO.REINS_NO_DISP_COUNT, PO.TOTAL_COUNT, PO.Price, PO.VATPercent, PO.Source,
                                  AssetNumber = PO.PI_Establishment.AssetNumber,
                                  ProjectServiceId = (From PS In db.DormeVelProjectServices Where PS.ProjectObjectId = PO.ProjectObjectId
                                                      Order By PS.ProjectServiceId Select CType(PS.ProjectServiceId, Integer?)).FirstOrDefault(),
                                  ScheduleId = (From AG In db.DormeVelAgendamentors Where AG.ProjectObjectId = PO.ProjectObjectId AndAlso Not AG.IsDeleted
                                                Order By AG.AgendamentorId Descending Select CType(AG.AgendamentorId, Integer?)).FirstOrDefault()).ToList()

            ' ID and ProjectObjectId both carry the project object ID, and missing foreign keys
            ' become 0. PriceWithVAT is rounded to two decimals: a price of 100 with VATPercent 23
            ' gives 100 × 1.23 = 123.00. A missing VAT counts as 0, so a price of 100 stays 100,
            ' and a missing price gives Nothing.
            Return (From PO In objects
                    Select New BLCreateMultipleObjects With {
                        .ID = PO.ProjectObjectId,
                        .ObjectID = PO.EstablishmentID.GetValueOrDefault(0),
                        .ID_Establishment_InvoiceAddress = PO.ID_Establishment_InvoiceAddress.GetValueOrDefault(0),
                        .ContactID = PO.ID_PI_Contacts.GetValueOrDefault(0),
                        .ProjectObjectId = PO.ProjectObjectId,
                        .ProjectServiceId = PO.ProjectServiceId.GetValueOrDefault(0),
                        .ScheduleID = PO.ScheduleId.GetValueOrDefault(0),
                        .NaturazaID = PO.NaturezaId,
                        .RequestTypeID = PO.ID_PI_RequestType,
                        .InspDistWithQty = PO.INS_DIS_COUNT,
                        .InspDistWithOutQty = PO.INS_NO_DISP_COUNT,
                        .ReInspDistWithQty = PO.REINS_DIS_COUNT,
                        .ReInspDistWithOutQty = PO.REINS_NO_DISP_COUNT,
                        .TotalQty = PO.TOTAL_COUNT,
                        .GenerateQty = 0,
                        .Price = PO.Price,
                        .VATPercent = PO.VATPercent,
                        .PriceWithVAT = If(PO.Price.HasValue, Math.Round(PO.Price.Value * (1 + PO.VATPercent.GetValueOrDefault(0) / 100), 2), CType(Nothing, Decimal?)),
                        .ReadOnlyRow = True,
                        .AssetNumber = PO.AssetNumber,
                        .dbSource = PO.Source}).ToList()
        End Using
    End Function

End Class
