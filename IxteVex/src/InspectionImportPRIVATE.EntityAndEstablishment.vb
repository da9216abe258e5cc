' Maps one imported data row onto an inspection record's entity and establishment fields, looks up
' existing records, and saves the ones that are missing. The entity is matched first by NIF and
' then by name and address through GetEntityId. The establishment is matched by asset number, by
' CUIId, or by address through GetEstablishmentId. Two local flags carry the lookup results into
' the save stage, which calls SaveInspectionDetail once for the entity and once for the
' establishment; a GoTo label lets a duplicate-entity result skip straight to the establishment
' step. The import type string decides which columns feed the entity and whether establishment
' matching runs, and outcomes reach the caller as the Boolean result and through messageKey.
Imports BralaVex
Imports SHLOK.Utilities

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness

#Region "Private Functions"

#Region "Insert Inspection.."

    ''' <summary>
    ''' Insert Entity
    ''' </summary>
    ''' <param name="dc"></param>
    ''' <param name="pData"></param>
    ''' <param name="messageKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function InsertOrUpdateEntityEstablishment(ByVal dc As BrareVio, _
                                                         ByRef pData As BLInspectionData, _
                                                         ByVal row As System.Data.DataRow, _
                                                         ByRef messageKey As String, _
                                                         ByRef fieldKey As String, _
                                                         ByVal loConfig As BLConfigurationParameters, _
                                                         ByVal strImportType As String) As Boolean
        ' Any exception in the body is logged and turned into a False return, so callers get no
        ' exception from this function.
        Try
            ''Initialize the Data
            Dim Inspection As New Business.Inspection
            Dim titleId As Integer?
            ' Resolved from the row's postalCode, Location and County columns. It is used for the
            ' object, and also for the entity when strImportType is empty.
            Dim regionId As Integer?
            ' Used only when strImportType is non-empty, and resolved the same way from the
            ' EntityPostalCode and EntityLocality columns.
            Dim loldRegionID As Integer?
            Dim llEntityId As Long?
            Dim loEstablishment As BLEstablishment
            ' Set True when a non-empty NIF matched no entity or matched the configured default
            ' NIF. It then forces the entity save and bypasses both duplicate-entity checks.
            Dim blEntityNIFExsisting As Boolean = False
            ' Set True when the establishment lookup found no match, or found one whose
            ' coordinates differ from the row. It forces the establishment save and bypasses the
            ' ENT_OBJ duplicate rejection.
            Dim blEstablishmentNoExsisting As Boolean = False


            ''Define
            ''Title
            titleId = (From TI In dc.PI_Titles Where TI.Description.ToLower.Trim = row("Title").ToString.ToLower.Trim Select TI.ID).FirstOrDefault
            Logger.TraceLog("Title Id = " & titleId.ToString)

            ' The title match ignores case and surrounding spaces. An unmatched title gives 0 or
            ' Nothing, and both fail this test, so the ID becomes Nothing and the invalid-title
            ' message is set later; the raw title text is still kept.
            If (titleId > 0) Then
                pData.dbEntityID_Title = titleId
            Else
                pData.dbEntityID_Title = Nothing
            End If

            pData.dbEntityTitle = row("Title").ToString.Trim

            ''Location
            ' get the Postal Code 
            regionId = (From PC In dc.PI_PostalCodes Where _
                                PC.Code.ToLower.Trim = Convert.ToString(row("postalCode")).Trim.ToLower AndAlso _
                                PC.Locality.ToLower.Trim = Convert.ToString(row("Location")).Trim.ToLower) _
                                .Select(Function(a) a.RegionId_DormeVelMastRegions).FirstOrDefault
            ' Check if the Selected Postal Code has RegionID
            If regionId Is Nothing OrElse regionId = 0 Then
                ' get the Region table to set the PostalCode RegionId to avoid the error.
                regionId = (From RG In dc.DormeVelMastRegions Where _
                                              RG.Description.ToLower.Trim = Convert.ToString(row("County")).Trim.ToLower) _
                                              .Select(Function(a) a.RegionId).FirstOrDefault
            End If
            ' If found is Still Null then get the first Region ID from the table
            If regionId Is Nothing OrElse regionId = 0 Then
                ' No ordering is applied here, so the region is whichever row the query returns
                ' first. For example, an unknown postal code and locality with a blank or unknown
                ' County end up here.
                regionId = (From RG In dc.DormeVelMastRegions Select RG) _
                                  .Select(Function(a) a.RegionId).FirstOrDefault
            End If

            ''Define the entity
            pData.dbContactName = row("ContactPerson").ToString.Trim
            pData.dbContactTelephone = row("ContactTelephone").ToString.Trim
            pData.dbContactEmail = row("ContactEmail").ToString.Trim
            pData.dbContactObservation = row("ContactObservation").ToString.Trim
            ' Copied before the default-NIF check below, which may blank it again.
            pData.dbEntityNIF = row("NIF").ToString.Trim

            ' An empty import type takes the entity's name, address and region from the same
            ' columns as the object; any other type reads the Entity-prefixed columns instead.
            If strImportType = String.Empty Then
                pData.dbEntityName = Convert.ToString(row("Name")).Trim
                pData.dbEntityAddress = Convert.ToString(row("Address")).Trim
                ' For example, DoorNo "12" and DuplicateNo "A" give "12A".
                pData.dbEntityDoorNo = Convert.ToString(row("DoorNo")).Trim & row("DuplicateNo").ToString.Trim
                pData.dbEntityFloor = Convert.ToString(row("Floor")).Trim
                pData.dbEntityBlock = Convert.ToString(row("Block")).Trim
                pData.dbEntityPostalCode = Convert.ToString(row("postalCode")).Trim
                pData.dbEntityLocation = Convert.ToString(row("Location")).Trim
                pData.dbEntityRegionId_DormeVelMastRegions = regionId
                pData.dbEntityTelephone = Convert.ToString(row("phone")).Trim
                pData.dbEntityEmail = Convert.ToString(row("Email")).Trim
                ' Only this branch fills dbEntityCountry, from the County column.
                pData.dbEntityCountry = Convert.ToString(row("County")).Trim

            Else

                ''Postal code
                loldRegionID = (From PC In dc.PI_PostalCodes Where _
                                               PC.Code.ToLower.Trim = Convert.ToString(row("EntityPostalCode")).Trim.ToLower AndAlso _
                                               PC.Locality.ToLower.Trim = Convert.ToString(row("EntityLocality")).Trim.ToLower) _
                                                .Select(Function(a) a.RegionId_DormeVelMastRegions).FirstOrDefault
                ' Check if the Selected Postal Code has RegionID
                If loldRegionID Is Nothing OrElse loldRegionID = 0 Then
                    ' get the Region table to set the PostalCode RegionId to avoid the error.
                    loldRegionID = (From RG In dc.DormeVelMastRegions Where _
                                                  RG.Description.ToLower.Trim = Convert.ToString(row("County")).Trim.ToLower) _
                                                  .Select(Function(a) a.RegionId).FirstOrDefault
                End If
                ' If found is Still Null then get the first Region ID from the table
                If loldRegionID Is Nothing OrElse loldRegionID = 0 Then
                    loldRegionID = (From RG In dc.DormeVelMastRegions Select RG) _
                                      .Select(Function(a) a.RegionId).FirstOrDefault
                End If

                ' Unlike the empty-type branch, no DuplicateNo is appended here, and
                ' dbEntityCountry keeps whatever pData already held.
                pData.dbEntityName = Convert.ToString(row("EntityName")).Trim
                pData.dbEntityAddress = Convert.ToString(row("EntityAddress")).Trim
                pData.dbEntityDoorNo = Convert.ToString(row("EntityDoorNbr")).Trim
                pData.dbEntityFloor = Convert.ToString(row("EntityLevelNbr")).Trim
                pData.dbEntityBlock = Convert.ToString(row("EntityPosition")).Trim
                pData.dbEntityPostalCode = Convert.ToString(row("EntityPostalCode")).Trim
                pData.dbEntityLocation = Convert.ToString(row("EntityLocality")).Trim
                pData.dbEntityRegionId_DormeVelMastRegions = loldRegionID
                pData.dbEntityEmail = Convert.ToString(row("EntityEmail")).Trim
                pData.dbEntityTelephone = Convert.ToString(row("EntityTelephone")).Trim

            End If

            ' 0 means no entity was found, and Nothing is treated the same way below.
            llEntityId = 0
            ' Check If NIF is not Empty 
            If Convert.ToString(row("NIF")).Trim <> String.Empty Then
                ' Compares against the trimmed cell value, like the emptiness test above.
                llEntityId = (From EN In dc.PI_Entities Where EN.NIF = Convert.ToString(row("NIF")).Trim).Select(Function(a) a.ID).FirstOrDefault
                ' if condition because we need to take the defoult without NIF
                If (Not loConfig Is Nothing) AndAlso (Not String.IsNullOrEmpty(loConfig.dbDefaultNIF)) AndAlso loConfig.dbDefaultNIF = Convert.ToString(row("NIF")).Trim Then
                    ' The default NIF stands for a missing NIF, so it never identifies an existing
                    ' entity. When the configuration does not require a NIF, the value is blanked
                    ' in both the row and pData, which also makes the NIF duplicate check below
                    ' skip this row.
                    llEntityId = 0
                    If Not loConfig.dbNIFRequired Then
                        row("NIF") = String.Empty
                        pData.dbEntityNIF = row("NIF").ToString.Trim
                    End If
                End If
                ' Reached when the NIF has no matching entity. For example, a NIF absent from
                ' PI_Entities leaves the ID at 0 and sets the flag, so the entity is saved even if
                ' GetEntityId then finds an address match.
                If llEntityId Is Nothing OrElse llEntityId = 0 Then
                    blEntityNIFExsisting = True

                End If
            End If

            ' Find the Entity If llEntityId is Null Or 0
            If llEntityId Is Nothing OrElse llEntityId = 0 Then
                ' Fallback match on the name and address fields. It also runs when the NIF was
                ' empty or was the default.
                llEntityId = GetEntityId(dc, pData.dbEntityName, pData.dbEntityAddress, pData.dbEntityDoorNo, pData.dbEntityFloor, pData.dbEntityBlock, pData.dbEntityLocation, pData.dbEntityPostalCode)
            End If

            ' Turns a Nothing result from GetEntityId into 0, so the .Value read below does not
            ' throw.
            If llEntityId Is Nothing Then
                llEntityId = 0
            End If
            ' Define EtnityID
            pData.dbEntityID = llEntityId.Value

            Dim lsLatitude As String = row("Latitude").ToString.Trim()
            Dim lsLongitude As String = row("Longitude").ToString.Trim()
            ' Decimal commas become points, so "38,72" becomes "38.72". These normalized strings
            ' are what the asset number check below compares against the stored Latitude and
            ' Longitude.
            If Not String.IsNullOrEmpty(lsLatitude) Then
                lsLatitude = Replace(lsLatitude, ",", ".")
            Else
                lsLatitude = String.Empty
            End If
            If Not String.IsNullOrEmpty(lsLongitude) Then
                lsLongitude = Replace(lsLongitude, ",", ".")
            Else
                lsLongitude = String.Empty
            End If
            ''Object
            pData.dbObjectName = row("Name").ToString.Trim
            pData.dbObjectAddresses = row("Address").ToString.Trim
            pData.dbObjectDoorNo = row("DoorNo").ToString.Trim & row("DuplicateNo").ToString.Trim
            pData.dbObjectFloor = row("Floor").ToString.Trim
            pData.dbObjectBlock = row("Block").ToString.Trim
            pData.dbObjectLocation = row("Location").ToString.Trim
            ' The object always takes regionId from the base columns, even when the entity's
            ' region came from loldRegionID.
            pData.dbObjectRegionId = regionId
            pData.dbObjectPostalCode = row("postalCode").ToString.Trim
            pData.dbCUIId = row("CUIId").ToString.Trim
            pData.dbObjectTelephone = row("phone").ToString.Trim
            pData.dbObjectEmail = row("Email").ToString.Trim
            pData.dbObjectObservation = row("Observation").ToString.Trim
            pData.dbAssetnumber = row("AssetNumber").ToString.Trim
            pData.dbLatitude = lsLatitude
            pData.dbLongitude = lsLongitude

            ' Establishment matching runs only for an empty import type or one whose text contains
            ' ENT_OBJ.
            If strImportType = String.Empty Or strImportType.Contains(BLInspectionImport.ImportTypes.ENT_OBJ.ToString) Then
                If loConfig.AssetNumberRequired = True Then
                    Dim listOfEstablishment = From ES In dc.PI_Establishments Where ES.AssetNumber.ToLower = Convert.ToString(row("AssetNumber")).ToLower
                    Dim oEstablishment = (From ES In listOfEstablishment Select New With {.ID = ES.ID, .ID_PI_Entity = ES.ID_PI_Entity, .Latitude = ES.Latitude, .Longitude = ES.Longitude}).FirstOrDefault()
                    ' A matching asset number with different coordinates keeps its ID but sets the
                    ' flag, so the establishment is saved again. Matching coordinates reuse the ID
                    ' without a save. No match leaves 0 for the address lookup.
                    If oEstablishment IsNot Nothing AndAlso (oEstablishment.Latitude <> lsLatitude Or oEstablishment.Longitude <> lsLongitude) Then
                        pData.dbObjectID = oEstablishment.ID
                        blEstablishmentNoExsisting = True
                    ElseIf oEstablishment IsNot Nothing Then
                        pData.dbObjectID = oEstablishment.ID
                    Else
                        pData.dbObjectID = 0
                        blEstablishmentNoExsisting = True
                    End If
                ElseIf Not String.IsNullOrEmpty(Convert.ToString(row("CUIId"))) Then
                    ' Without the asset number requirement, a non-empty CUIId is matched against
                    ' the AssetNumber column. If neither branch runs, dbObjectID keeps whatever
                    ' value pData arrived with.
                    Dim listOfEstablishment1 = From ES In dc.PI_Establishments Where ES.AssetNumber.ToLower = Convert.ToString(row("CUIId")).ToLower
                    Dim oEstablishment1 = (From ES In listOfEstablishment1 Select New With {.ID = ES.ID, .ID_PI_Entity = ES.ID_PI_Entity}).FirstOrDefault()

                    If oEstablishment1 IsNot Nothing Then
                        pData.dbObjectID = oEstablishment1.ID
                    Else
                        pData.dbObjectID = 0
                        blEstablishmentNoExsisting = True
                    End If
                End If

                ' Still 0 means neither lookup found a row. GetEstablishmentId then tries the
                ' name, address, asset number and CUIId together, and a miss leaves 0 so the save
                ' step creates the establishment.
                If pData.dbObjectID = 0 Then
                    loEstablishment = GetEstablishmentId(dc, pData.dbObjectName, pData.dbObjectAddresses, pData.dbObjectDoorNo, pData.dbObjectFloor,
                                            pData.dbObjectBlock, pData.dbObjectLocation, pData.dbObjectPostalCode, pData.dbAssetnumber, pData.dbCUIId)
                    If loEstablishment IsNot Nothing Then
                        pData.dbObjectID = loEstablishment.dbID
                    Else
                        pData.dbObjectID = 0
                    End If

                End If
                If blEstablishmentNoExsisting = False Then
                    ' Rejection needs an exact ENT_OBJ type, an existing ID and a clear flag. It
                    ' returns before any entity or establishment save has happened.
                    If strImportType = BLInspectionImport.ImportTypes.ENT_OBJ.ToString() AndAlso (pData.dbObjectID > 0) Then
                        ' Company have Establishment check with Building Number
                        messageKey = GetDBString("msg_EstablishmentAssetNoalreadyexixts", "Este Objecto/Processo já existe na Base de Dados. Não foi criado")
                        Return False
                    End If

                End If


            End If


            If blEntityNIFExsisting = False Then
                ' Both duplicate checks apply only to ENT and ENT_OBJ imports. Jumping to GoToNext
                ' skips the entity save and the title message, but the establishment and attribute
                ' steps still run. This first check only swaps in the NIF-specific message.
                If row("NIF").ToString.Trim <> String.Empty AndAlso (llEntityId > 0) Then

                    If strImportType = BLInspectionImport.ImportTypes.ENT.ToString() Or strImportType = BLInspectionImport.ImportTypes.ENT_OBJ.ToString() Then
                        messageKey = GetDBString("msg_EntityNIF_alreadyexixts", "Este NIF já existe, Entidade não criada")
                        GoTo GoToNext
                    End If

                End If
            End If

            If blEntityNIFExsisting = False Then
                ' Catches an entity found by GetEntityId when there was no usable NIF. For other
                ' import types an existing entity falls through without a message and is not
                ' saved, because dbEntityID is non-zero.
                If (llEntityId > 0) Then
                    If strImportType = BLInspectionImport.ImportTypes.ENT.ToString() Or strImportType = BLInspectionImport.ImportTypes.ENT_OBJ.ToString() Then
                        messageKey = GetDBString("msg_Entity_alreadyexixts", "Este Entidade já existe, Entidade não criada")
                        GoTo GoToNext
                    End If
                End If
            End If

            ' dbEntityID 0 means there was no match by NIF or by address, so a new entity is
            ' saved.
            If (blEntityNIFExsisting = True) Or (pData.dbEntityID = 0) Then
                ' Save  Entity
                Inspection.SaveInspectionDetail(pData, messageKey, fieldKey, Business.Inspection.QuickUpdationType.Entity, False)
            End If

            ' This overwrites any message the entity save left in messageKey, but it does not stop
            ' the import.
            If IsNothing(pData.dbEntityID_Title) Then
                messageKey = GetDBString("msg_ImpEntityTitleIsInvalid", "Entity Title is Invalid ")
            End If
            Logger.TraceLog("Entity Created Sucessfully")

GoToNext:

            ' The entity name is overwritten only after the entity save has used it. Moving this
            ' earlier would store the object's Name on the entity for non-empty import types.
            If strImportType = String.Empty Or strImportType.Contains(BLInspectionImport.ImportTypes.ENT_OBJ.ToString) Then
                ''Save the Establishment
                pData.dbEntityName = row("Name").ToString.Trim
                ' Saves when the flag was set, including an asset number found with changed
                ' coordinates, or when no establishment ID is known.
                If blEstablishmentNoExsisting = True OrElse pData.dbObjectID = 0 Then
                    Inspection.SaveInspectionDetail(pData, messageKey, fieldKey, Business.Inspection.QuickUpdationType.Establishmento, False)
                    Logger.TraceLog("Establishment Created Sucessfully")
                End If
            End If


            ' Attributes are saved with dbID 0 and the brand and model from pData against the
            ' establishment ID held at this point. A 0 ID skips this step.
            If (pData.dbObjectID <> 0) Then

                Dim oBLAttributes As New BLPIObjectAttributes With {.dbID = 0, .dbID_PI_Establishment = pData.dbObjectID, .dbID_PI_ObjectBrand = pData.dbID_PI_ObjectBrand, .dbID_PI_ObjectModel = pData.dbID_PI_ObjectModel}
                oBLAttributes.SaveOrUpdateObjectAttributes(pData.dbCreatorUserId, oBLAttributes, messageKey)

            End If

            ' True also covers the duplicate-entity cases, so callers must read messageKey to tell
            ' them apart.
            Return True

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

#End Region

#End Region

End Class
