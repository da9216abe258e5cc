' Turns schedule rows into BLAgendamentor objects and joins two identifiers into one display
' string. GetData wraps the incoming query in a projection, so nothing runs until the caller
' enumerates the result. Related data such as the project object's address, the service type and
' the employee name is read through navigation properties inside that same query.
' ConcatenateNIFAndAsset is shared and uses no instance state.
Imports IxteVex.Utilities
Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports System.ServiceModel
Imports [Shared] = IxteVex.Utilities.Constants.Shared
Imports PI.Connector

Partial Public Class BLAgendamentor
    Inherits BaseBusiness

#Region "Methods"

#Region "Private Methods"

    ''' <summary>
    ''' The result stays a query, so any filtering, ordering or paging a caller adds after this
    ''' projection becomes part of the same query expression.
    ''' </summary>
    Private Function GetData(iqSchedule As IQueryable(Of DormeVelAgendamentor)) As IQueryable(Of BLAgendamentor)

        ' Every field is copied as-is except ServiceComletedInLITE, whose missing value becomes
        ' False, so callers never see a null flag.
        Return (From a In iqSchedule
                Select New BLAgendamentor With
                {
                    .dbAgendamentorId = a.AgendamentorId,
                    .dbTechnicoId = a.TechnicoId,
                    .dbProjectObjectId = a.ProjectObjectId,
                    .dbProjectServiceId = a.ProjectServiceId,
                    .dbScheduleDate = a.ScheduleDate,
                    .dbAgendamentorStatusId = a.AgendamentorStatusId,
                    .dbProjectId = a.ProjectId,
                    .dbCreatedUserId = a.CreatedUserId,
                    .dbCreatedDate = a.CreatedDate,
                    .dbModifiedUserId = a.ModifiedUserId,
                    .dbModifiedDate = a.ModifiedDate,
                    .dbServiceComletedInLITE = a.ServiceComletedInLITE.GetValueOrDefault(False),
                    .dbReferenceNumber = a.ReferenceNumber,
                    .dbAddress = a.DormeVelProjectObject.Address,
                    .dbStartTime = a.StartTime,
                    .dbEndTime = a.EndTime,
                    .dbCarga = a.Carga,
                    .dbStatusID_PI_StatusInformation = a.StatusID_PI_StatusInformation,
                    .dbServiceTypeId = a.DormeVelProjectService.DormeVelMastserviceType.PIServiceTypeId,
                    .dbIs_AdHoc = a.Is_AdHoc,
                    .dbRowNo = a.RowNo,
                    .dbCode = a.Code,
                    .dbPrice = a.Price,
                    .dbVATPercent = a.VATPercent,
                    .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName,
                    .dbID_EmployeeBasic_Salesman = a.ID_EmployeeBasic_Salesman,
                    .dbID_Establishment_InvoiceAddress = a.ID_Establishment_InvoiceAddress,
                    .dbReInspection = a.ReInspection,
                    .dbInspectionType = a.InspectionType,
                    .dbID_PI_RequestType = a.ID_PI_RequestType,
                    .dbDistributorRequired = a.DistributorRequired,
                    .dbDistributorVisitDate = a.DistributorVisitDate,
                    .dbPreferencedDate = a.PreferencedDate,
                    .dbConsumerNo = a.ConsumerNo,
                    .dbSupplierNo = a.SupplierNo,
                    .dbServiceNo = a.ServiceNo
                })

    End Function

    Private Shared Function ConcatenateNIFAndAsset(nif As String, assetNumber As String) As String


        Dim strValue As String = String.Empty

        ' Both values are checked, and the separator is added only when both are present. For
        ' example, "123" and "A9" give "123/A9", while "123" and Nothing give "123".
        If Not String.IsNullOrEmpty(nif) And Not String.IsNullOrEmpty(assetNumber) Then
            strValue = nif + "/" + assetNumber
        ElseIf Not String.IsNullOrEmpty(nif) Then
            strValue = nif
        ElseIf Not String.IsNullOrEmpty(assetNumber) Then
            strValue = assetNumber
        Else
            ' When neither value is present, the result is an empty string rather than Nothing.
            strValue = String.Empty
        End If

        Return strValue

    End Function


#End Region

#End Region

End Class
