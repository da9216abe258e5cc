' Creates a follow-up inspection from an existing schedule, books its time slot, closes the
' original inspection and sets status 7 on its project service, project object and project, and
' also checks postal codes for import and for saving. CreateReInspection copies most fields from
' the source row, inserts the new row through DLAgendamentor, saves one start/end slot through
' BLAgendamentorSchedule, closes the source and writes a history entry before updating the
' statuses. Each method rethrows WebFaultException(Of ExceptionContainer) unchanged and logs any
' other exception.
Imports BralaVex
Imports WELMERIA.Utilities
Imports WELMERIA.Notifications
Imports System.ServiceModel.Web
Imports WELMERIA.Core

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region " Methods "

#Region " DL Call "

#Region " Create ReInspection "
    ''' <summary>
    ''' Returns the new inspection id, or 0. If no row matches pScheduleId, nothing is inserted and
    ''' the function ends without a Return, so it yields 0, the default for Long.
    ''' </summary>
    Protected Function CreateReInspection(ByVal pScheduleId As Long, ByVal CreatorUserId As Long, ByVal TechnicoId As Long, ByVal ScheduleDate As Date, ByVal starttime As Date, ByVal endTime As Date?, ByVal price As Decimal, ByVal vatPercent As Decimal, ByVal requestTypeId As Long, ByRef message As String) As Long
        Try

            Dim Agendamentor As New DormeVelAgendamentor
            Using db As New BrareVio
                Dim objBLAgendamentor As New BLAgendamentor
                ' The source inspection supplies the project, service, object, reference and
                ' request fields copied below.
                Dim objinspection As DormeVelAgendamentor = (From a In db.DormeVelAgendamentors Where a.AgendamentorId = pScheduleId Select a).FirstOrDefault()
                If objinspection IsNot Nothing Then
                    ' Starts at 0. The id used afterwards is the one InsertAgendamentorNew
                    ' returns.
                    Agendamentor.AgendamentorId = 0
                    ' CInt narrows the Long ids. A value above the Int32 range throws
                    ' OverflowException, which the general Catch logs before returning 0.
                    Agendamentor.CreatedUserId = CInt(CreatorUserId)
                    Agendamentor.TechnicoId = CInt(TechnicoId)
                    Agendamentor.ScheduleDate = ScheduleDate
                    Agendamentor.CreatedDate = BaseBusiness.GetCurrentDateTime
                    Agendamentor.ModifiedDate = Nothing
                    Agendamentor.ModifiedUserId = Nothing

                    ' Takes the object's highest row number plus one and appends it to the object
                    ' code with at least two digits. For example, a maximum of 3 gives RowNo 4 and
                    ' code "OBJ1-04", and a maximum of 122 gives "OBJ1-123".
                    Agendamentor.RowNo = objBLAgendamentor.GetProjectSchedulesMaxRowNoByProjectObjectID(objinspection.ProjectObjectId) + 1
                    Agendamentor.Code = (From a In db.DormeVelProjectObjects Where a.ProjectObjectId = objinspection.ProjectObjectId Select a.Code).FirstOrDefault()
                    Agendamentor.Code &= "-" & String.Format("{0:00}", Agendamentor.RowNo)
                    Agendamentor.ProjectObjectId = objinspection.ProjectObjectId
                    Agendamentor.ProjectServiceId = objinspection.ProjectServiceId
                    Agendamentor.ProjectId = objinspection.ProjectId
                    Agendamentor.Price = price
                    Agendamentor.VATPercent = vatPercent
                    Agendamentor.ReferenceNumber = objinspection.ReferenceNumber
                    Agendamentor.ID_EmployeeBasic_Salesman = objinspection.ID_EmployeeBasic_Salesman


                    ' Status, LITE completion and ad hoc flags are inherited from the source
                    ' rather than reset.
                    Agendamentor.AgendamentorStatusId = objinspection.AgendamentorStatusId
                    Agendamentor.ServiceComletedInLITE = objinspection.ServiceComletedInLITE
                    Agendamentor.Is_AdHoc = objinspection.Is_AdHoc

                    'Status close
                    Agendamentor.StatusID_PI_StatusInformation = 7

                    ' Without an explicit end time, the slot length comes from the service type's
                    ' Carga value in minutes. A start of 09:00 with Carga 45 ends at 09:45, and a
                    ' Carga of 0 or less ends at 09:10.
                    If endTime Is Nothing Then
                        'get cargaOdobra value from service type
                        Dim serviceTypeId As Long = (From a In db.DormeVelProjectServices Where a.ProjectServiceId = Agendamentor.ProjectServiceId Select a.ServiceId).FirstOrDefault()
                        Dim serviceLoad As Integer = Convert.ToInt32((From a In db.DormeVelMastserviceTypes Where a.ServiceTypeId = serviceTypeId Select a.Carga).FirstOrDefault())

                        'calculate endTime using carga value
                        If serviceLoad > 0 Then
                            endTime = starttime.AddMinutes(serviceLoad)
                        Else
                            endTime = starttime.AddMinutes(10)
                        End If

                    End If


                    ' A positive requestTypeId overrides the request type. Zero or a negative
                    ' value keeps the source's type.
                    If requestTypeId > 0 Then
                        Agendamentor.ID_PI_RequestType = requestTypeId
                    Else
                        Agendamentor.ID_PI_RequestType = objinspection.ID_PI_RequestType
                    End If

                    Agendamentor.DistributorRequired = objinspection.DistributorRequired
                    Agendamentor.DistributorVisitDate = objinspection.DistributorVisitDate
                    Agendamentor.PreferencedDate = objinspection.PreferencedDate
                    Agendamentor.ConsumerNo = objinspection.ConsumerNo
                    Agendamentor.SupplierNo = objinspection.SupplierNo
                    Agendamentor.ServiceNo = objinspection.ServiceNo

                    ' The schedule save, closing and history steps below run whatever agId is
                    ' returned. Only the status updates are gated on agId > 0.
                    Dim agId As Long = DLAgendamentor.InsertAgendamentorNew(Agendamentor)

                    'create schedule starttime
                    Dim objSchedule As New BLAgendamentorSchedule

                    Dim lstSchedule As New List(Of BLAgendamentorSchedule)
                    objSchedule.dbStartTime = starttime
                    objSchedule.dbEndTime = endTime
                    lstSchedule.Add(objSchedule)

                    ' Saves exactly one slot for the new inspection under the given technician.
                    BLAgendamentorSchedule.SaveAgendamentor(lstSchedule, agId, TechnicoId, CreatorUserId)

                    ' Closes the source inspection and records a localized "Inspection Closed"
                    ' entry in its history.
                    DLAgendamentor.InspectionClosed(pScheduleId, CreatorUserId)
                    BLObjectInspectionHistory.InsertObjectInspectionHistory(pScheduleId, BaseBusiness.GetDBString("lbl_InspectionClosed", "Inspection Closed"), CreatorUserId, False)

                    ' Sets status 7 on the source's project service, then its project object, then
                    ' its project. Each is saved with its own SubmitChanges, so earlier updates
                    ' stay saved if a later one fails, and a missing row is skipped.
                    If (agId > 0) Then
                        Dim projectService As New DormeVelProjectService
                        projectService = (From PS In db.DormeVelProjectServices Where PS.ProjectServiceId = objinspection.ProjectServiceId).FirstOrDefault()
                        If projectService IsNot Nothing Then
                            projectService.StatusID_PI_StatusInformation = 7
                            db.SubmitChanges()
                        End If
                        Dim projectObject As New DormeVelProjectObject
                        projectObject = (From Po In db.DormeVelProjectObjects Where Po.ProjectObjectId = objinspection.ProjectObjectId).FirstOrDefault()
                        If projectObject IsNot Nothing Then
                            projectObject.StatusID_PI_StatusInformation = 7
                            db.SubmitChanges()
                        End If
                        Dim projectBasic As New DormeVelProjectBasic
                        projectBasic = (From PB In db.DormeVelProjectBasics Where PB.ProjectId = objinspection.ProjectId).FirstOrDefault()
                        If projectBasic IsNot Nothing Then
                            projectBasic.StatusID_PI_StatusInformation = 7
                            db.SubmitChanges()
                        End If

                        Return agId
                    Else
                        Return 0
                    End If


                End If

            End Using


        Catch wex As WebFaultException(Of ExceptionContainer)
            ' Web faults are rethrown so the caller's HTTP response keeps them. Any other
            ' exception is logged and ends in 0.
            Throw wex
        Catch ex As Exception
            ' Unexpected errors are logged and reported to the caller as 0.
            WELMERIA.Utilities.Logger.ErrorLog(ex)

            Return 0
        End Try
    End Function
#End Region

#Region "Validate Postal Code"

    ''' <summary>
    ''' Accepts the pair when a postal code row has exactly this code and a locality equal to
    ''' location, ignoring case and surrounding spaces. A missing match sets messageKey and returns
    ''' False. If a non-web exception occurs, it is logged and the function falls through to False,
    ''' the default Boolean, without setting messageKey.
    ''' </summary>
    Friend Function ImportValidatePostalCode(ByVal postalCode As String, ByVal location As String, ByRef messageKey As String) As Boolean
        Try
            Dim postalCodeId As Long = 0
            Using db As New BrareVio
                postalCodeId = (From a In db.PI_PostalCodes Where a.Code = postalCode AndAlso
                          a.Locality.ToLower.Trim = location.ToLower.Trim
                          Select a.ID).FirstOrDefault()
            End Using

            ' An id of 0 means FirstOrDefault found no row.
            If postalCodeId = 0 Then
                messageKey = "lbl_InvalidPostalCode"
                Return False
            Else
                Return True
            End If


        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reports failure by throwing a PIException with a localized message and otherwise returns
    ''' True. A postal code id of 0 means the code was not selected.
    ''' </summary>
    Friend Function ValidatePostalCode(ByVal scheduleId As Long, ByVal objectPostalCodeId As Long, ByVal invoicePostalCodeId As Long, ByVal validationType As PostalCodeValidation) As Boolean
        Try
            Dim errorString As String = String.Empty
            Dim hasInvoiceNumber As Boolean = False
            Dim objDocumentHeader As New BLDocumentHeader
            ' The invoice number is looked up only for a positive scheduleId and a check that
            ' covers the invoice code. An existing invoice number excuses a missing invoice postal
            ' code.
            If scheduleId > 0 Then
                If validationType = PostalCodeValidation.AllPostalCode OrElse validationType = PostalCodeValidation.InvoicePostalCode Then
                    hasInvoiceNumber = Not String.IsNullOrEmpty(objDocumentHeader.GetInvoiceNumber(scheduleId))
                End If
            End If

            If validationType = PostalCodeValidation.AllPostalCode Then

                ' Both codes missing with no invoice number gives one combined message. A missing
                ' object code alone gives the object message, even when the invoice code is also
                ' missing but an invoice number exists. A missing invoice code with no invoice
                ' number gives the invoice message.
                If objectPostalCodeId = 0 AndAlso invoicePostalCodeId = 0 AndAlso hasInvoiceNumber = False Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_RequerentInvalidPostalCode", "Invalid Postal Code. Please select valid Postal Code (Ex. XXXX-XXX) in Requerente section.") & Environment.NewLine & GetDBString("msg_InvoiceInvalidPostalCode", "Invalid Postal Code. Please select valid Postal Code (Ex. XXXX-XXX) in Dados facturação section."), "Save Inspection")

                ElseIf objectPostalCodeId = 0 Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_RequerentInvalidPostalCode", "Invalid Postal Code. Please select valid Postal Code (Ex. XXXX-XXX) in Requerente section."), "Save Inspection")

                ElseIf invoicePostalCodeId = 0 AndAlso hasInvoiceNumber = False Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_InvoiceInvalidPostalCode", "Invalid Postal Code. Please select valid Postal Code (Ex. XXXX-XXX) in Dados facturação section."), "Save Inspection")
                End If

            ElseIf validationType = PostalCodeValidation.ObjectPostalCode AndAlso objectPostalCodeId = 0 Then
                ' For the single-code checks, only the selected code is tested, and the other id
                ' is ignored.
                Throw ExceptionContainer.PIException(GetDBString("msg_RequerentInvalidPostalCode", "Invalid Postal Code. Please select valid Postal Code (Ex. XXXX-XXX) in Requerente section."), "Save Inspection")

            ElseIf validationType = PostalCodeValidation.InvoicePostalCode AndAlso invoicePostalCodeId = 0 AndAlso hasInvoiceNumber = False Then
                Throw ExceptionContainer.PIException(GetDBString("msg_InvoiceInvalidPostalCode", "Invalid Postal Code. Please select valid Postal Code (Ex. XXXX-XXX) in Dados facturação section."), "Save Inspection")
            End If

            ' Reached when no rule for the chosen validation type failed.
            Return True
        Catch wex As WebFaultException(Of ExceptionContainer)
            Throw wex
        Catch ex As Exception
            ' After logging, the function ends without a Return and yields False.
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
    End Function


#End Region

#End Region

#End Region

End Class
