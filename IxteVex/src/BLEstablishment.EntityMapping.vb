' Converts establishment records between the data-layer type PI_Establishment and the business
' object BLEstablishment, in both directions. Reading goes through GetDataForExternalusers, which
' projects a query of PI_Establishment rows into BLEstablishment objects and flattens related
' records (entity name, natureza and region descriptions, external user id) into plain fields.
' Writing goes through UpdateAllPIEstablishment, which builds fresh PI_Establishment objects from
' a list and passes them to DLEstablishment in a single call. The duplicate check also delegates
' to DLEstablishment, so this partial class holds only mapping and forwarding.
Imports BralaVex
Imports System.Linq.Expressions
Partial Public Class BLEstablishment
    Inherits BaseBusiness
    ''' <summary>
    ''' Returns ValidityDate moved back by ValidityRemindDays days, for example day 31 of a month
    ''' with 10 remind days gives day 21 of that month. A result comes back only when
    ''' enableValidateDate is True and ValidityDate has a value. A negative ValidityRemindDays moves
    ''' the date later instead.
    ''' </summary>
    Private Shared Function GetNextInspectionDate(ByVal enableValidateDate As Boolean, _
                                                  ByVal ValidityDate As Nullable(Of DateTime), _
                                                  ByVal ValidityRemindDays As Integer) As Nullable(Of DateTime)
        ' The variable starts as Nothing, so that is the result whenever the condition below
        ' fails.
        Dim NextInspectionDate As Nullable(Of DateTime)
        If (enableValidateDate AndAlso ValidityDate.HasValue) Then
            NextInspectionDate = ValidityDate.Value.AddDays(-ValidityRemindDays)
        End If
        GetNextInspectionDate = NextInspectionDate
    End Function
    ''' <summary>
    ''' Returns a query rather than a list: nothing runs until the caller enumerates it, so a caller
    ''' can still add filters or paging to the result.
    ''' </summary>
    Public Shared Function GetDataForExternalusers(ByVal pqEstablishment As IQueryable(Of PI_Establishment)) As IQueryable(Of BLEstablishment)
        Dim dc As New BrareVio
        ' Null natureza and region ids become 0 through GetValueOrDefault, so callers see 0 rather
        ' than Nothing for a missing link. ValidityIntervalType goes through Char into a string,
        ' giving a one-character string. The validity fields and the flattened names read here
        ' have no counterpart in UpdateAllPIEstablishment, which does not write them back.
        GetDataForExternalusers = From a In pqEstablishment
                        Select New BLEstablishment With {.dbID = a.ID, _
                        .dbID_PI_Entity = a.ID_PI_Entity, _
                        .dbEntityName = a.PI_Entity.Name, _
                        .dbNameofEstablishment = a.NameofEstablishment, _
                        .dbFeatures = a.Features, _
                        .dbAddresses = a.Addresses, _
                        .dbPostalCode = a.PostalCode, _
                        .dbID_PI_PostalCode = a.ID_PI_PostalCode, _
                        .dbLocation = a.Location, _
                        .dbCounty = a.County, _
                        .dbDistrict = a.District, _
                        .dbCountryId_DormeVelMastCountry = a.CountryId_DormeVelMastCountry, _
                        .dbCreationDate = a.CreationDate, _
                        .dbLatitude = a.Latitude, _
                        .dbLongitude = a.Longitude, _
                        .dbRadius = a.Radius, _
                        .dbEMail = a.EMail, _
                        .dbTelephone = a.Telephone, _
                        .dbNaturezaId_DormeVelMastNatureza = a.NaturezaId_DormeVelMastNatureza.GetValueOrDefault(0), _
                        .dbNatureza = a.DormeVelMastNatureza.Description, _
                        .dbRegionId_DormeVelMastRegions = a.RegionId_DormeVelMastRegions.GetValueOrDefault(0), _
                        .dbRegion = a.DormeVelMastRegion.Description, _
                        .dbDoorNo = a.DoorNo, _
                        .dbFloor = a.Floor, _
                        .dbBlock = a.Block, _
                        .dbInvoiceAddress = a.InvoiceAddress, _
                        .dbObservation = a.Observation, _
                        .dbNIF = a.NIF, _
                        .dbID_PI_Title = a.ID_PI_Title, _
                        .dbID_PI_ExternalUsers = a.ID_PI_ExternalUsers, _
                        .ExternalUsersEmail = a.PI_ExternalUser.UserId, _
                        .dbID_PI_EconomicActivities = a.ID_PI_EconomicActivities, _
                        .dbErp_AddressCode = a.Erp_AddressCode, _
                        .dbErp_ClientName = a.Erp_ClientName, _
                        .dbCUIId = a.CUIId, _
                        .dbAssetNumber = a.AssetNumber, _
                        .dbValidityDate = a.ValidityDate, _
                        .dbValidityInterval = a.ValidityInterval, _
                        .dbValidityIntervalType = CStr(CType(a.ValidityIntervalType, Char)), _
                        .dbValidityApplyDate = a.ValidityApplyDate}

    End Function

    ''' <summary>
    ''' Returns the data layer's result for a non-empty list. An empty list skips the data layer,
    ''' and the function returns its default, False. Passing Nothing throws when Count is read.
    ''' </summary>
    Public Function UpdateAllPIEstablishment(ByVal pEstablishment As List(Of BLEstablishment)) As Boolean
        Dim EstablishmentData As New List(Of PI_Establishment)
        Dim dl As New DLEstablishment
        If pEstablishment.Count > 0 Then
            ' Each object copies its ID from dbID, so it carries the key of the record it
            ' describes. ToList builds every object before the data-layer call, so the data layer
            ' receives one complete list. Any BLEstablishment property not listed here, such as
            ' the validity fields, stays at its default in the new object.
            EstablishmentData = (From a In pEstablishment
                      Select New PI_Establishment With {.ID = a.dbID,
                                                        .ID_PI_Entity = a.dbID_PI_Entity,
                                                        .NameofEstablishment = a.dbNameofEstablishment,
                                                        .Features = a.dbFeatures,
                                                        .Addresses = a.dbAddresses,
                                                        .PostalCode = a.dbPostalCode,
                                                        .ID_PI_PostalCode = a.dbID_PI_PostalCode,
                                                        .Location = a.dbLocation,
                                                        .County = a.dbCounty,
                                                        .District = a.dbDistrict,
                                                        .CountryId_DormeVelMastCountry = a.dbCountryId_DormeVelMastCountry,
                                                        .CreationDate = a.dbCreationDate,
                                                        .Latitude = a.dbLatitude,
                                                        .Longitude = a.dbLongitude,
                                                        .Radius = a.dbRadius,
                                                        .EMail = a.dbEMail,
                                                        .Telephone = a.dbTelephone,
                                                        .NaturezaId_DormeVelMastNatureza = a.dbNaturezaId_DormeVelMastNatureza,
                                                        .RegionId_DormeVelMastRegions = a.dbRegionId_DormeVelMastRegions,
                                                        .DoorNo = a.dbDoorNo,
                                                        .Floor = a.dbFloor,
                                                        .Block = a.dbBlock,
                                                        .InvoiceAddress = a.dbInvoiceAddress,
                                                        .Observation = a.dbObservation,
                                                        .NIF = a.dbNIF,
                                                        .ID_PI_Title = a.dbID_PI_Title,
                                                        .ID_PI_ExternalUsers = a.dbID_PI_ExternalUsers,
                                                        .ID_PI_EconomicActivities = a.dbID_PI_EconomicActivities,
                                                        .Erp_AddressCode = a.dbErp_AddressCode,
                                                        .Erp_ClientName = a.dbErp_ClientName,
                                                        .CUIId = a.dbCUIId,
                                                        .AssetNumber = a.dbAssetNumber}).ToList()
            ' Assigning to the function name sets the return value, which is the data layer's
            ' success flag.
            UpdateAllPIEstablishment = dl.UpdateAllPIEstablishmnet(EstablishmentData)
        End If
    End Function

    ''' <summary>
    ''' Forwards the name, entity id and establishment id unchanged to the shared DLEstablishment
    ''' method and returns its integer result as is.
    ''' </summary>
    Public Function CheckDuplicationForEstalishmentEntity(ByVal EstalishmentName As String, ByVal EntityId As Integer, ByVal EstablistmentId As Integer) As Integer
        Return DLEstablishment.CheckDuplicationForEstalishmentEntity(EstalishmentName, EntityId, EstablistmentId)
    End Function


End Class
