Imports BralaVex

Partial Public Class InspectionLogging
    Inherits BaseBusiness

    ''' <summary>
    ''' The import log entries written between the two dates (whole days; Date.MinValue leaves that
    ''' end open) whose error flag equals isError, newest first, each with the codes of its
    ''' project, object and inspection, the customer entity's name and ERP client code, the
    ''' object's ERP address code and the ERP codes of its invoice address and that address's
    ''' entity. The query runs when the caller enumerates it.
    ''' </summary>
    Private Function GetInspectorLoggingDetails(ByVal inspectionFromDate As DateTime, ByVal inspectionToDate As DateTime, ByVal isError As Boolean) As IQueryable(Of InspectionLogging)
        ' Disposing this context inside the method would break the returned query, which only uses
        ' it once the caller enumerates it.
        Dim dc As New BrareVio
        Dim logs = From LG In dc.PI_Inspection_Loggings Where LG.IsError = isError
        ' Each date filter is added only when its bound is set, so passing Date.MinValue for both
        ' returns every log with the given error flag.
        If inspectionFromDate <> DateTime.MinValue Then
            ' Cutting the time off makes the whole first day count; for example, a start of day 5
            ' at 14:30 becomes day 5 at 00:00.
            Dim fromDay As DateTime = inspectionFromDate.Date
            logs = logs.Where(Function(LG) LG.ErrorLogTime >= fromDay)
        End If
        If inspectionToDate <> DateTime.MinValue Then
            ' Moving to the start of the next day and comparing with < keeps the whole last day;
            ' for example, an end of day 7 at 09:00 gives a bound of day 8 at 00:00, so a log at
            ' day 7 23:59 is still included.
            Dim toDay As DateTime = inspectionToDate.Date.AddDays(1)
            logs = logs.Where(Function(LG) LG.ErrorLogTime < toDay)
        End If
        ' Each Group Join with DefaultIfEmpty is a left join, so a log with no matching project,
        ' object, inspection or address is still returned with those code fields null. The two
        ' entity joins go through the project and through the invoice address, so they are null
        ' when that earlier link is missing. Each key is cast to a nullable type so it can be
        ' compared with the nullable foreign keys.
        Return From LG In logs
               Group Join PB In dc.DormeVelProjectBasics On LG.ProjectId_DormeVelProjectBasics Equals CType(PB.ProjectId, Integer?) Into PBs = Group
               From PB In PBs.DefaultIfEmpty()
               Group Join PO In dc.DormeVelProjectObjects On LG.ProjectObjectId_DormeVelProjectObjects Equals CType(PO.ProjectObjectId, Integer?) Into POs = Group
               From PO In POs.DefaultIfEmpty()
               Group Join AG In dc.DormeVelAgendamentors On LG.AgendamentorId_DormeVelAgendamentor Equals CType(AG.AgendamentorId, Integer?) Into AGs = Group
               From AG In AGs.DefaultIfEmpty()
               Group Join EN In dc.PI_Entities On PB.EntityId_PI_Entity Equals CType(EN.ID, Long?) Into ENs = Group
               From EN In ENs.DefaultIfEmpty()
               Group Join ES In dc.PI_Establishments On PO.EstablishmentID Equals CType(ES.ID, Long?) Into ESs = Group
               From ES In ESs.DefaultIfEmpty()
               Group Join IA In dc.PI_Establishments On PO.ID_Establishment_InvoiceAddress Equals CType(IA.ID, Long?) Into IAs = Group
               From IA In IAs.DefaultIfEmpty()
               Group Join IE In dc.PI_Entities On IA.ID_PI_Entity Equals CType(IE.ID, Long?) Into IEs = Group
               From IE In IEs.DefaultIfEmpty()
               Order By LG.ErrorLogTime Descending
               Select New InspectionLogging With {.dbID = LG.ID,
                                                  .dbProjectId_DormeVelProjectBasics = LG.ProjectId_DormeVelProjectBasics,
                                                  .dbProjectObjectId_DormeVelProjectObjects = LG.ProjectObjectId_DormeVelProjectObjects,
                                                  .dbAgendamentorId_DormeVelAgendamentor = LG.AgendamentorId_DormeVelAgendamentor,
                                                  .dbErrorLogTime = LG.ErrorLogTime,
                                                  .dbErrorLog = LG.ErrorLog,
                                                  .dbIsError = LG.IsError,
                                                  .ProjectCode = PB.ProjectCode,
                                                  .ProjectObjectCode = PO.Code,
                                                  .InspectionCode = AG.Code,
                                                  .ClientName = EN.Name,
                                                  .ERPClientCode = EN.Erp_ClientCode,
                                                  .ERPAddresCode = ES.Erp_AddressCode,
                                                  .ERPInvoiceClientCode = IE.Erp_ClientCode,
                                                  .ErpInvoiceAddressCode = IA.Erp_AddressCode}
    End Function

End Class
