' Saves an inspection request and fans it out into per-object inspection saves and schedule
' updates. SaveInspection saves the base entity and turns pData's own ids and counts into one
' BLCreateMultipleObjects row in pData.InspectionData. SaveorUpdateInspectionData then saves each
' row GenerateQty times and fills lstProjectService with one summary per saved object.
' SaveInspection uses that list to save schedules and push pricing into every matching schedule.
' pData is shared, mutable state: each loop overwrites its fields, and only some of them are
' restored at the end.
Imports System.ServiceModel.Web
Imports BralaVex
Imports PI.Utilities.UtilitiesPI
Imports WELMERIA.Utilities
Imports System.Transactions
Imports TaskManager.Models
Imports TaskManager
Imports IxteVex.Common
Imports System.ServiceModel

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region "SAVE Change By 16 Oct 2018"

#Region "Function Declaration"

#Region "Private Function"

#Region "SAVE CREATE Object/Project Service/"
#Region "SAVE CREATE Object/Project Service"
    Protected Function SaveInspection(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, type As Integer, isiPad As Boolean) As Long
        Try
            ' SaveEntity runs before the row below is built, so the ids the row copies from pData
            ' are the ones present after that save.
            SaveEntity(pData, messageKey, fieldKey, type, isiPad)

            ' Holds pData's current ids, price and VAT as one row; whether and where it is added
            ' depends on dbProjectObjectId below.
            Dim obeMultipleObjects As New BLCreateMultipleObjects()


            obeMultipleObjects.ObjectID = pData.dbObjectID
            obeMultipleObjects.ID_Establishment_InvoiceAddress = pData.dbID_Establishment_InvoiceAddress
            obeMultipleObjects.ContactID = pData.dbContactID
            obeMultipleObjects.ProjectObjectId = pData.dbProjectObjectId
            obeMultipleObjects.ProjectServiceId = pData.dbProjectServiceId
            obeMultipleObjects.ScheduleID = pData.dbScheduleID

            obeMultipleObjects.NaturazaID = pData.dbObjectNaturezaId
            obeMultipleObjects.RequestTypeID = pData.dbProjectRequestTypeID

            obeMultipleObjects.Price = pData.dbPrice
            obeMultipleObjects.VATPercent = pData.dbVATPercent

            ' For an existing project object, the row goes at index 0, so it is saved before any
            ' rows the caller already put in InspectionData.
            If pData.dbProjectObjectId > 0 Then
                obeMultipleObjects.dbSource = pData.dbSource
                ' Null counters become 0 in the row; pData's own nullable counters are left as
                ' they are.
                obeMultipleObjects.InspDistWithQty = pData.dbProjectObjectINS_DIS_COUNT.GetValueOrDefault(0)
                obeMultipleObjects.InspDistWithOutQty = pData.dbProjectObjectINS_NO_DISP_COUNT.GetValueOrDefault(0)

                obeMultipleObjects.ReInspDistWithQty = pData.dbProjectObjectREINS_DIS_COUNT.GetValueOrDefault(0)
                obeMultipleObjects.ReInspDistWithOutQty = pData.dbProjectObjectREINS_NO_DISP_COUNT.GetValueOrDefault(0)

                obeMultipleObjects.TotalQty = pData.dbProjectObjectTOTAL_COUNT.GetValueOrDefault(0)
                obeMultipleObjects.GenerateQty = 1
                obeMultipleObjects.IsMultipleObjects = False

                If pData.InspectionData Is Nothing Then
                    pData.InspectionData = New List(Of BLCreateMultipleObjects)
                End If

                pData.InspectionData.Insert(0, obeMultipleObjects)

            ElseIf pData.dbProjectObjectId = 0 AndAlso pData.InspectionData Is Nothing Then

                ' This branch runs only for a new project object with no caller-supplied rows.
                ' When dbProjectObjectId is 0 but the caller supplied rows, or when the id is
                ' negative, no row is added and the caller's list is used unchanged.
                pData.InsertProjectObjectCount = 0


                obeMultipleObjects.dbSource = pData.dbSource

                ' The inspection type picks which one of the four counters is set to 1. For
                ' example, type "R" with a distributor required sets REINS_DIS_COUNT to 1. Any
                ' other type value leaves all four counters untouched.
                If pData.dbProjectInspectionType.Value = "N" Then
                    If pData.dbProjectDistributorRequired = True Then
                        pData.dbProjectObjectINS_DIS_COUNT = 1
                    Else
                        pData.dbProjectObjectINS_NO_DISP_COUNT = 1
                    End If
                ElseIf pData.dbProjectInspectionType.Value = "R" Then

                    If pData.dbProjectDistributorRequired = True Then
                        pData.dbProjectObjectREINS_DIS_COUNT = 1
                    Else
                        pData.dbProjectObjectREINS_NO_DISP_COUNT = 1
                    End If

                End If

                ' A total of 0 becomes 1. A null total compares as Nothing, so it skips this If
                ' and ends up as 0 in TotalQty below.
                If pData.dbProjectObjectTOTAL_COUNT = 0 Then
                    pData.dbProjectObjectTOTAL_COUNT = 1
                End If

                obeMultipleObjects.InspDistWithQty = pData.dbProjectObjectINS_DIS_COUNT.GetValueOrDefault(0)
                obeMultipleObjects.InspDistWithOutQty = pData.dbProjectObjectINS_NO_DISP_COUNT.GetValueOrDefault(0)

                obeMultipleObjects.ReInspDistWithQty = pData.dbProjectObjectREINS_DIS_COUNT.GetValueOrDefault(0)
                obeMultipleObjects.ReInspDistWithOutQty = pData.dbProjectObjectREINS_NO_DISP_COUNT.GetValueOrDefault(0)

                obeMultipleObjects.TotalQty = pData.dbProjectObjectTOTAL_COUNT.GetValueOrDefault(0)
                obeMultipleObjects.GenerateQty = 1
                obeMultipleObjects.IsMultipleObjects = False
                ' A new list is created here because this branch only runs when InspectionData was
                ' Nothing.
                pData.InspectionData = New List(Of BLCreateMultipleObjects)
                pData.InspectionData.Add(obeMultipleObjects)
            End If

            '*** TO UPDATE SERVICE NO. 
            pData.InsertProjectObjectCount = 0

            ' SaveorUpdateInspectionData clears this list and refills it with one entry per object
            ' it saves.
            Dim lstProjectService As New List(Of BLInspectionData)


            ' Nothing after this runs unless every row saved. The result is False when one
            ' SaveObjectInspection call fails or when an error is swallowed under
            ' ContinueWithError.
            If SaveorUpdateInspectionData(pData, messageKey, fieldKey, lstProjectService, type, isiPad) = True Then

                If pData.IsRescheduling Then
                    ' On rescheduling, the old schedule is closed and logged in the history first.
                    ' The schedule id is then zeroed, so SaveSchedule runs with no schedule id.
                    pData.dbOldScheduleID = pData.dbScheduleID
                    pData.dbScheduleID = 0

                    DLAgendamentor.InspectionClosed(pData.dbOldScheduleID, pData.dbCreatorUserId)
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(pData.dbOldScheduleID, GetDBString("lbl_InspectionClosed", "Inspection Closed"), pData.dbCreatorUserId, False)

                    SaveSchedule(pData, messageKey, fieldKey, type)
                Else
                    SaveSchedule(pData, messageKey, fieldKey, type)
                End If

                ' On overwrite, the list is swapped for all of the project's services as loaded
                ' here. Values just saved are copied onto services that match on both object id
                ' and service id; services with no match keep their loaded values.
                If pData.isScheduleOverwrite Then

                    Dim pdataTemp As New BLInspectionData

                    Dim lstInspectionService As New List(Of BLInspectionData)

                    lstInspectionService = GetAllProjectServicesByProjectId(pData.dbProjectId)

                    For Each inspData As BLInspectionData In lstInspectionService


                        ' pdataTemp refers to the list item itself, so the assignments below
                        ' change the entries of lstInspectionService directly.
                        pdataTemp = inspData

                        ' Only the first match is used; a duplicate object/service pair in
                        ' lstProjectService is ignored.
                        Dim sl = (From p In lstProjectService Where p.dbProjectObjectId = pdataTemp.dbProjectObjectId AndAlso p.dbProjectServiceId = pdataTemp.dbProjectServiceId Select p.dbVATPercent, p.dbPrice, p.dbProjectRequestTypeID, p.dbProjectDistributorRequired, p.dbProjectDistributorVisitDate, p.dbProjectPreferencedDate, p.dbProjectConsumerNo, p.dbProjectSupplierNo, p.dbProjectServiceNo).FirstOrDefault
                        If sl IsNot Nothing Then
                            pdataTemp.dbPrice = sl.dbPrice
                            pdataTemp.dbVATPercent = sl.dbVATPercent
                            pdataTemp.dbProjectRequestTypeID = sl.dbProjectRequestTypeID
                            pdataTemp.dbProjectDistributorRequired = sl.dbProjectDistributorRequired
                            pdataTemp.dbProjectDistributorVisitDate = sl.dbProjectDistributorVisitDate
                            pdataTemp.dbProjectPreferencedDate = sl.dbProjectPreferencedDate
                            pdataTemp.dbProjectConsumerNo = sl.dbProjectConsumerNo
                            pdataTemp.dbProjectSupplierNo = sl.dbProjectSupplierNo
                            pdataTemp.dbProjectServiceNo = sl.dbProjectServiceNo
                        End If

                    Next

                    lstProjectService = lstInspectionService


                End If

                '' update pricing details in all schedules
                Dim agendamentorBusiness As New BLAgendamentor
                Dim agendamento As BLInspectionData
                Dim ScheduleID As Long = 0

                ' The schedule id is captured before the loop, because the loop overwrites pData's
                ' fields and SaveSchedule receives pData.
                ScheduleID = pData.dbScheduleID
                For Each pdataService As BLInspectionData In lstProjectService
                    agendamento = pdataService

                    pData.dbProjectObjectId = agendamento.dbProjectObjectId
                    pData.dbProjectServiceId = agendamento.dbProjectServiceId

                    pData.dbPrice = agendamento.dbPrice
                    pData.dbVATPercent = agendamento.dbVATPercent
                    pData.dbProjectRequestTypeID = agendamento.dbProjectRequestTypeID

                    pData.dbProjectDistributorRequired = agendamento.dbProjectDistributorRequired
                    pData.dbProjectDistributorVisitDate = agendamento.dbProjectDistributorVisitDate
                    pData.dbProjectPreferencedDate = agendamento.dbProjectPreferencedDate
                    pData.dbProjectConsumerNo = agendamento.dbProjectConsumerNo
                    pData.dbProjectSupplierNo = agendamento.dbProjectSupplierNo
                    pData.dbProjectServiceNo = agendamento.dbProjectServiceNo

                    ' SaveSchedule runs only for services where the lookup returns True. Each call
                    ' sees pData loaded with that service's price, VAT and dates.
                    If agendamentorBusiness.GetProjectSchedulesByProjectServiceId(pData.dbProjectServiceId, pData.dbScheduleID) Then
                        SaveSchedule(pData, messageKey, fieldKey, type)
                    End If

                Next

                ' After the loop, pData holds the last service's values. When a schedule existed,
                ' its id, service, price and VAT are reloaded from it; other fields keep the last
                ' service's values. With ScheduleID 0, nothing is reloaded.
                If ScheduleID > 0 Then
                    agendamentorBusiness = agendamentorBusiness.GetAgendamentor(ScheduleID)

                    pData.dbScheduleID = agendamentorBusiness.dbAgendamentorId
                    pData.dbProjectServiceId = agendamentorBusiness.dbProjectServiceId

                    pData.dbPrice = agendamentorBusiness.dbPrice

                    pData.dbVATPercent = agendamentorBusiness.dbVATPercent


                End If

            End If


        Catch exwe As WebFaultException(Of ExceptionContainer)
            ' Web faults are passed on to the caller without being logged.
            Throw exwe
        Catch ex As Exception

            WELMERIA.Utilities.Logger.ErrorLog(ex)
            ' With ContinueWithError set, the error is logged and swallowed, and the function
            ' returns its default value.
            If Not pData.ContinueWithError Then
                Throw ex
            End If
        End Try

    End Function

    ''' <summary>
    ''' Saves each InspectionData row GenerateQty times, using pdata as the working record for every
    ''' save. For example, two rows with GenerateQty 3 and 1 give four SaveObjectInspection calls
    ''' and four list entries. A row with GenerateQty 0 is skipped. The first failed save returns
    ''' False and leaves the list holding only earlier entries; saves that already succeeded are not
    ''' undone here.
    ''' </summary>
    Protected Function SaveorUpdateInspectionData(ByRef pdata As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef lstProjectService As List(Of BLInspectionData), type As Integer, isiPad As Boolean) As Boolean
        Try
            Dim i As Integer
            Dim j As Integer = 0

            Dim OBJassetnumber As String = String.Empty

            If Not String.IsNullOrEmpty(pdata.dbAssetnumber) Then
                OBJassetnumber = pdata.dbAssetnumber
            End If

            lstProjectService.Clear()
            ' The loop runs over a copy, so it is unaffected if the saves change
            ' pdata.InspectionData.
            For Each objMultipleObjects As BLCreateMultipleObjects In pdata.InspectionData.ToList()
                With objMultipleObjects
                    For i = 1 To .GenerateQty

                        pdata.dbObjectID = .ObjectID
                        ' An id of 0 on the row is stored as Nothing rather than 0.
                        If .ID_Establishment_InvoiceAddress = 0 Then
                            pdata.dbID_Establishment_InvoiceAddress = Nothing
                        Else
                            pdata.dbID_Establishment_InvoiceAddress = .ID_Establishment_InvoiceAddress
                        End If

                        If .ContactID = 0 Then
                            pdata.dbContactID = Nothing
                        Else
                            pdata.dbContactID = .ContactID
                        End If
                        pdata.dbSource = .dbSource
                        pdata.dbProjectObjectId = .ProjectObjectId
                        pdata.dbProjectServiceId = .ProjectServiceId
                        pdata.dbScheduleID = .ScheduleID
                        pdata.dbObjectNaturezaId = .NaturazaID
                        pdata.dbProjectRequestTypeID = .RequestTypeID
                        pdata.dbProjectObjectINS_DIS_COUNT = .InspDistWithQty
                        pdata.dbProjectObjectINS_NO_DISP_COUNT = .InspDistWithOutQty
                        pdata.dbProjectObjectREINS_DIS_COUNT = .ReInspDistWithQty
                        pdata.dbProjectObjectREINS_NO_DISP_COUNT = .ReInspDistWithOutQty
                        pdata.dbProjectObjectTOTAL_COUNT = .TotalQty
                        pdata.dbPrice = .Price
                        pdata.dbVATPercent = .VATPercent

                        ' An empty row asset number leaves pdata's previous value in place. For
                        ' example, rows "A1" then "" both save with "A1".
                        If Not String.IsNullOrEmpty(.AssetNumber) Then
                            pdata.dbAssetnumber = .AssetNumber
                        End If

                        ' A failed save ends the function with its default result, False.
                        If SaveObjectInspection(pdata, messageKey, fieldKey, type, .IsMultipleObjects, isiPad) = False Then
                            Exit Function
                        Else
                            ''*** TO UPDATE ONLY COUNTER FOR OBJECT. 
                            j = j + 1
                        End If

                        ' Price, VAT, asset number and request type come straight from the row, so
                        ' an empty asset number is kept as empty here. Ids, distributor fields and
                        ' numbers are read from pdata after the save, so they reflect anything
                        ' SaveObjectInspection set.
                        Dim objInsp As New BLInspectionData


                        objInsp.dbPrice = .Price
                        objInsp.dbVATPercent = .VATPercent
                        objInsp.dbAssetnumber = .AssetNumber

                        objInsp.dbProjectRequestTypeID = .RequestTypeID

                        objInsp.dbProjectObjectId = pdata.dbProjectObjectId
                        objInsp.dbProjectServiceId = pdata.dbProjectServiceId
                        objInsp.dbProjectDistributorRequired = pdata.dbProjectDistributorRequired
                        objInsp.dbProjectDistributorVisitDate = pdata.dbProjectDistributorVisitDate
                        objInsp.dbProjectPreferencedDate = pdata.dbProjectPreferencedDate
                        objInsp.dbProjectConsumerNo = pdata.dbProjectConsumerNo
                        objInsp.dbProjectSupplierNo = pdata.dbProjectSupplierNo
                        objInsp.dbProjectServiceNo = pdata.dbProjectServiceNo
                        lstProjectService.Add(objInsp)

                    Next
                End With
            Next

            ' True is returned only after every repetition of every row has saved.
            Return True

        Catch exwe As WebFaultException(Of ExceptionContainer)
            Throw exwe
        Catch ex As Exception

            WELMERIA.Utilities.Logger.ErrorLog(ex)
            ' A swallowed error makes the function return False, so SaveInspection skips the
            ' schedule steps.
            If Not pdata.ContinueWithError Then
                Throw ex
            End If
        End Try

    End Function

#End Region
#End Region

#End Region

#End Region

#End Region

End Class
