' Saves establishment records for an entity through DLEstablishment and resolves schedules when a
' validity date is updated. Insert and update both load the entity's establishments first. If the
' incoming record is marked default and a default already exists, the first existing default is
' cleared and saved before the incoming row is written. Inspection-linked records return 0 without
' writing when IsInvoiceAddressActive reports true and the record is not an existing active
' update. The validity update resolves a schedule to its project object and establishment, updates
' both, and records a history entry.
Imports System.Data.Linq
Imports BralaVex

Partial Public Class BLEstablishment
    Inherits BaseBusiness

    ''' <summary>
    ''' Insert Establishment 
    ''' </summary>
    Public Function InsertEstablishment(pEstablishment As BLEstablishment) As Long

        ' The branch that clears the old default reuses this row, so the row is rebuilt from the
        ' incoming data afterwards.
        Dim dbEstablishment As New PI_Establishment

        MapToLinqEntity(pEstablishment, dbEstablishment)

        dbEstablishment.CreationDate = GetCurrentDateTime

        ' The entity's current establishments are read before anything is written, so the default
        ' lookup sees the state before this insert.
        Dim lstExistingEntity As List(Of BLEstablishment) = GetEstablishmentByEntity(pEstablishment.dbID_PI_Entity)

        Dim lstTrueDefault As List(Of BLEstablishment) = (From x As BLEstablishment In lstExistingEntity Where x.dbIsDefault = True
                                             Select x).ToList
        ' This refusal comes before the default is cleared, so a return of 0 here means nothing
        ' was written.
        If pEstablishment.dbIsCreateInspection AndAlso (Not pEstablishment.IsExistingActiveUpdate) AndAlso (IsInvoiceAddressActive(pEstablishment.dbID_PI_Entity, pEstablishment.dbID)) Then
            Return 0
        End If

        ' The If operator gives False when there is no existing default, so the incoming flag only
        ' matters when one exists. If several are flagged, only the first found is cleared.
        If If(lstTrueDefault.Count > 0, pEstablishment.dbIsDefault, False) Then

            lstTrueDefault(0).dbIsDefault = False
            lstTrueDefault(0).dbModifiedDate = GetCurrentDateTime
            ' Mapping the old default into dbEstablishment overwrites the incoming values, which
            ' is why a fresh row is built below.
            MapToLinqEntity(lstTrueDefault(0), dbEstablishment)
            DLEstablishment.UpdateEstablishment(dbEstablishment)

            dbEstablishment = New PI_Establishment
            MapToLinqEntity(pEstablishment, dbEstablishment)
            dbEstablishment.CreationDate = GetCurrentDateTime

        End If
        
        ' Both branches return the key from DLEstablishment.InsertEstablishment. The inspection
        ' branch only adds the guard and the invoice-address call before the insert.
        If pEstablishment.dbIsCreateInspection Then

            If (Not pEstablishment.IsExistingActiveUpdate) AndAlso (IsInvoiceAddressActive(pEstablishment.dbID_PI_Entity, pEstablishment.dbID)) Then
                Return 0
            End If

            If pEstablishment.dbInvoiceAddress Then
                UpdateDeActive(pEstablishment.dbID_PI_Entity, pEstablishment.dbID, pEstablishment.IsExistingActiveUpdate)
            End If


            Return DLEstablishment.InsertEstablishment(dbEstablishment)
        Else
            Return DLEstablishment.InsertEstablishment(dbEstablishment)
        End If


    End Function

    ''' <summary>
    ''' Update Establishment
    ''' </summary>
    Public Function UpdateEstablishment(pEntityEstablishment As BLEstablishment) As Long
        Dim dbEstablishment As New PI_Establishment
        Dim db As New BrareVio
        Dim iReturn As Long
        Dim blet As New BLEstablishment

        ' This uses the same default lookup as the insert, done before the update is mapped.
        Dim lstExistingEntity As List(Of BLEstablishment) = GetEstablishmentByEntity(pEntityEstablishment.dbID_PI_Entity)

        Dim lstTrueDefault As List(Of BLEstablishment) = (From x As BLEstablishment In lstExistingEntity Where x.dbIsDefault = True
                                             Select x).ToList
        If pEntityEstablishment.dbIsCreateInspection AndAlso (Not pEntityEstablishment.IsExistingActiveUpdate) AndAlso (IsInvoiceAddressActive(pEntityEstablishment.dbID_PI_Entity, pEntityEstablishment.dbID)) Then
            Return 0
        End If

        ' Unlike the insert, the row is only emptied here, because the incoming values are mapped
        ' into it unconditionally afterwards.
        If If(lstTrueDefault.Count > 0, pEntityEstablishment.dbIsDefault, False) Then

            lstTrueDefault(0).dbIsDefault = False
            lstTrueDefault(0).dbModifiedDate = GetCurrentDateTime
            MapToLinqEntity(lstTrueDefault(0), dbEstablishment)
            ' This result is replaced by the final update's result, so the caller never sees it.
            iReturn = DLEstablishment.UpdateEstablishment(dbEstablishment)

            dbEstablishment = New PI_Establishment

        End If


        pEntityEstablishment.dbModifiedDate = GetCurrentDateTime
        MapToLinqEntity(pEntityEstablishment, dbEstablishment)
        pEntityEstablishment.dbModifiedDate = GetCurrentDateTime

        'update the creation Date and createduser
        blet = GetEstablishment(dbEstablishment.ID).FirstOrDefault
        ' If the stored record is found, the creation date and creator come from it and not from
        ' the caller. If it is not found, the mapped values stay.
        If blet IsNot Nothing Then
            dbEstablishment.CreationDate = blet.dbCreationDate
            dbEstablishment.CreatedUserId = blet.dbCreatedUserId
        End If
        
        ' Without an inspection, the caller's mapped values are saved as they are.
        If pEntityEstablishment.dbIsCreateInspection Then
            If (Not pEntityEstablishment.IsExistingActiveUpdate) AndAlso (IsInvoiceAddressActive(pEntityEstablishment.dbID_PI_Entity, pEntityEstablishment.dbID)) Then
                Return 0
            End If

            If pEntityEstablishment.dbInvoiceAddress Then
                UpdateDeActive(pEntityEstablishment.dbID_PI_Entity, pEntityEstablishment.IsExistingActiveUpdate, pEntityEstablishment.dbID <> 0)
            End If

            ' The stored record is re-read by the caller's ID so that it can overlay the caller's
            ' object.
            blet = GetEstablishment(pEntityEstablishment.dbID).FirstOrDefault

            ' With an inspection, the descriptive fields come from the stored record rather than the
            ' caller, and the default flag is kept from it unless the caller marks the site default.
            ' ERP code and client name are kept from the stored
            ' record only when the caller left them empty.
            If blet IsNot Nothing Then
                pEntityEstablishment.dbNameofEstablishment = blet.dbNameofEstablishment
                pEntityEstablishment.dbFeatures = blet.dbFeatures
                pEntityEstablishment.dbCounty = blet.dbCounty
                pEntityEstablishment.dbDistrict = blet.dbDistrict
                pEntityEstablishment.dbCountryId_DormeVelMastCountry = blet.dbCountryId_DormeVelMastCountry
                pEntityEstablishment.dbLatitude = blet.dbLatitude
                pEntityEstablishment.dbLongitude = blet.dbLongitude
                pEntityEstablishment.dbEMail = blet.dbEMail
                pEntityEstablishment.dbTelephone = blet.dbTelephone
                pEntityEstablishment.dbCreationDate = blet.dbCreationDate
                pEntityEstablishment.dbRadius = blet.dbRadius
                pEntityEstablishment.dbNaturezaId_DormeVelMastNatureza = blet.dbNaturezaId_DormeVelMastNatureza
                pEntityEstablishment.dbID_PI_EconomicActivities = blet.dbID_PI_EconomicActivities
                pEntityEstablishment.dbRegionId_DormeVelMastRegions = blet.dbRegionId_DormeVelMastRegions
                pEntityEstablishment.dbDoorNo = blet.dbDoorNo
                pEntityEstablishment.dbFloor = blet.dbFloor
                pEntityEstablishment.dbBlock = blet.dbBlock
                pEntityEstablishment.dbObservation = blet.dbObservation
                pEntityEstablishment.dbNIF = blet.dbNIF
                pEntityEstablishment.dbID_PI_Title = blet.dbID_PI_Title
                pEntityEstablishment.dbCreationDate = blet.dbCreationDate
                ' With OrElse, a stored default stays set. For example, stored True and caller
                ' False gives True, while stored False and caller True gives True.
                pEntityEstablishment.dbIsDefault = blet.dbIsDefault OrElse pEntityEstablishment.dbIsDefault

                If String.IsNullOrEmpty(pEntityEstablishment.dbErp_AddressCode) Then
                    pEntityEstablishment.dbErp_AddressCode = blet.dbErp_AddressCode
                End If
                If String.IsNullOrEmpty(pEntityEstablishment.dbErp_ClientName) Then
                    pEntityEstablishment.dbErp_ClientName = blet.dbErp_ClientName
                End If

                ' The overlaid object is mapped again, replacing the earlier mapping of the
                ' caller's raw values.
                MapToLinqEntity(pEntityEstablishment, dbEstablishment)
                pEntityEstablishment.dbModifiedDate = GetCurrentDateTime
            End If
            
            ' If no stored record was found, the row mapped earlier is saved unchanged.
            iReturn = DLEstablishment.UpdateEstablishment(dbEstablishment)

        Else
            iReturn = DLEstablishment.UpdateEstablishment(dbEstablishment)
        End If

        Return iReturn


    End Function

    ''' <summary>
    ''' Implementação do Update a data de validade do Estabelecimento
    ''' </summary>
    Public Function UpdateEstablishmentValidityDate(userID As Integer, scheduleId As Long, ValidityDate As DateTime, ValidityIntervalType As String, ValidityInterval As Integer) As Long

        ' These zeros stay in place when the schedule has no matching project object, and they are
        ' still passed to both updates.
        Dim EstablishmentID As Long = 0
        Dim ProjectObjectID As Integer = 0
        Dim bsProjectObject As New BLProjectObjects

        ' Find the Establishment and ProjectObject for the informed Schedule
        Using db As New BrareVio
            ' The schedule is joined to its project object on ProjectObjectId, and only the first
            ' match is used.
            Dim obj = (From AG As DormeVelAgendamentor In db.DormeVelAgendamentors
                       Join PO As DormeVelProjectObject In db.DormeVelProjectObjects _
                       On AG.ProjectObjectId Equals PO.ProjectObjectId
                       Where AG.AgendamentorId = scheduleId
                       Select New With {PO.EstablishmentID, PO.ProjectObjectId}).FirstOrDefault()
            If obj IsNot Nothing Then
                EstablishmentID = obj.EstablishmentID
                ProjectObjectID = obj.ProjectObjectId
            End If
            ' This call runs inside the Using block so that it works on the same BrareVio context.
            ' It runs even when no match was found.
            bsProjectObject.UpdateProjectObjectValidityDate(db, ProjectObjectID, ValidityDate)
        End Using

        ' The establishment is updated through the data layer after the context is disposed,
        ' independently of the project-object update.
        Dim result = DLEstablishment.UpdateEstablishmentValidityDate(EstablishmentID, ValidityDate, ValidityIntervalType, ValidityInterval)

        ' History is written only when the data layer reports a positive result. The label is
        ' "lbl_ValidityDate", with "Validity Date" as the fallback text.
        If result > 0 Then
            ' Inserir as atividades realizadas na tabela history
            BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, BaseBusiness.GetDBString("lbl_ValidityDate", "Validity Date"), userID, False)
        End If

        Return result
    End Function

End Class
