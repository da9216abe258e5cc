' Reads and updates single schedule records by id, and each method opens its own BrareVio context
' in a Using block, so no state is shared between calls. Lookups take one field from the first
' matching row and fall back to the type's default when no row matches. GetMailToCC combines the
' schedule's project client and service type with configuration parameters to build a comma-joined
' CC address list. Updates load a row, change fields and call SubmitChanges, while
' IsExecutionStarted uses a status from the caller or queries it when None is passed.
Imports PI.Utilities
Imports BralaVex
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports WELMERIA.Web.Libraries
Imports TaskManager

Partial Public Class BLAgendamentor
    Inherits BaseBusiness

#Region "Methods"

    ''' <summary>
    ''' EmailID is both input and output. The result is True only when a configured CC address is
    ''' added. Example: EmailID "a@x", dbCC_Scheduler True, dbCC_Email True and dbCC_EmailID "b@y"
    ''' give "a@x,b@y" and True. With dbCC_Scheduler False, EmailID is cleared first, so it becomes
    ''' "b@y".
    ''' </summary>
    Public Shared Function GetMailToCC(ByRef EmailID As String, ByVal scheduleId As Integer) As Boolean
        ' These zeros stay in place when no schedule and project row match, and they are still
        ' passed to GetConfigurationParameters.
        Dim projectClientId As Long = 0, serviceTypeId As Integer = 0
        Dim blnMailCC As Boolean = False
        Dim objBLConfigurationParameters As New BLConfigurationParameters

        Using objBrareVio As New BrareVio()
            With objBrareVio
                ' The join reaches the project to get its service type and client. FirstOrDefault
                ' yields Nothing for an unknown scheduleId.
                Dim ProjectInfo = (From AG In .DormeVelAgendamentors
                            Join PB In .DormeVelProjectBasics
                            On AG.ProjectId Equals PB.ProjectId
                            Where AG.AgendamentorId = scheduleId
                            Select PB.PIServiceTypeID, PB.ClientId).FirstOrDefault()
                If Not ProjectInfo Is Nothing Then
                    projectClientId = ProjectInfo.ClientId
                    serviceTypeId = ProjectInfo.PIServiceTypeID
                End If
            End With
        End Using

        ' The fresh instance is replaced by the returned parameters, which may be Nothing. That
        ' case skips every change below and returns False.
        objBLConfigurationParameters = objBLConfigurationParameters.GetConfigurationParameters(projectClientId, 0, serviceTypeId, 0)
        If Not objBLConfigurationParameters Is Nothing Then
            ' The caller's address is cleared before the CC append, so the configured address can
            ' still come back alone when the scheduler flag is off.
            If Not objBLConfigurationParameters.dbCC_Scheduler Then
                EmailID = ""
            End If
            If objBLConfigurationParameters.dbCC_Email = True Then
                ' An empty configured address leaves EmailID as it stands after the scheduler
                ' check and keeps the result False.
                If objBLConfigurationParameters.dbCC_EmailID.Length > 0 Then
                    If EmailID.Length > 0 Then
                        EmailID = EmailID & "," & objBLConfigurationParameters.dbCC_EmailID
                    Else
                        EmailID = objBLConfigurationParameters.dbCC_EmailID
                    End If
                    blnMailCC = True
                End If
            End If
        End If
        Return blnMailCC
    End Function

    ''' <summary>
    ''' The first matching entity, or Nothing when none matches, is passed to GetData, and its
    ''' result is returned.
    ''' </summary>
    Public Function GetAgendamentor(agendamentorId As Long) As BLAgendamentor
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    Return GetData(From AG In .DormeVelAgendamentors
                                   Where AG.AgendamentorId = agendamentorId
                                   Select AG).FirstOrDefault
                End With
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The service type is read through the schedule's project navigation. A missing row gives 0.
    ''' </summary>
    Public Function GetProductIdByScheduleId(ByVal scheduleId As Long) As Integer
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    Return (From AG In .DormeVelAgendamentors
                                           Where AG.AgendamentorId = scheduleId
                                           Select AG.DormeVelProjectBasic.PIServiceTypeID).FirstOrDefault()
                End With
            End Using
        Catch ex As Exception
            ' The exception is only logged, and the function then ends without a Return, so the
            ' caller gets 0 instead of an error.
            Logger.ErrorLog(ex)

        End Try

    End Function

    ''' <summary>
    ''' Get ClientId By Schedule Id
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetClientIdByScheduleId(ByVal scheduleId As Long) As Integer
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    ' Like the service type lookup, this yields 0 for a missing row. After a
                    ' logged exception it also yields 0.
                    Return (From AG In .DormeVelAgendamentors
                                           Where AG.AgendamentorId = scheduleId
                                           Select scheduleClientId = AG.DormeVelProjectBasic.ClientId).FirstOrDefault()
                End With
            End Using
        Catch ex As Exception
            Logger.ErrorLog(ex)

        End Try
    End Function
    ''' <summary>
    ''' Get Car plate No By ScheduleId
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCarPlateNoByScheduleId(ByVal scheduleId As Long) As String
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    ' The path runs from the schedule through its project object and establishment
                    ' to NIF. The result is Nothing when no schedule matches.
                    Return (From AG In .DormeVelAgendamentors
                                           Where AG.AgendamentorId = scheduleId
                                           Select AG.DormeVelProjectObject.PI_Establishment.NIF).FirstOrDefault()
                End With
            End Using
        Catch ex As Exception
            ' Unlike the two lookups above, this one logs the error and then rethrows it.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Only Price and VATPercent are stored. True is returned even when scheduleId is not positive
    ''' or no row exists, so True does not prove that anything was saved.
    ''' </summary>
    Public Function SaveInspectionPrice(ByVal technicianId As Integer, ByVal scheduleId As Integer, _
                                        ByVal inspectionPrice As Decimal, ByVal vatPercentage As Decimal, ByVal inspectionPriceWithVAT As Decimal) As Boolean
        Try
            Dim objDormeVelAgendamentor As DormeVelAgendamentor
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    ' Ids of zero or less skip the query entirely.
                    If scheduleId > 0 Then
                        objDormeVelAgendamentor = (From a In .DormeVelAgendamentors Where a.AgendamentorId = scheduleId).FirstOrDefault()
                        If Not objDormeVelAgendamentor Is Nothing Then
                            objDormeVelAgendamentor.Price = inspectionPrice
                            objDormeVelAgendamentor.VATPercent = vatPercentage
                            .SubmitChanges()
                        End If
                    End If
                End With
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get Inspection status 
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <returns>Status Id, 0 if none</returns>
    ''' <remarks></remarks>
    Public Function GetInspectionStatus(ByVal scheduleId As Long) As Integer
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    ' The selected column is nullable. FirstOrDefault gives Nothing both when no
                    ' row exists and when the column is null, and both cases become 0.
                    Dim statusId = (From a In .DormeVelAgendamentors Where a.AgendamentorId = scheduleId
                                    Select a.StatusID_PI_StatusInformation).FirstOrDefault()
                    If Not statusId.HasValue Then
                        statusId = 0
                    End If
                    Return statusId

                End With
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get Inspection Closed status 
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <returns>Closed = True, Not closed = False</returns>
    ''' <remarks></remarks>
    Public Function GetInspectionClosedStatus(ByVal scheduleId As Long) As Boolean
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    Dim inspectionClosedDate = (From a In .DormeVelAgendamentors Where a.AgendamentorId = scheduleId
                                                Select a.ClosedDate).FirstOrDefault()
                    ' A schedule counts as closed exactly when ClosedDate has a value. A missing
                    ' row also returns False.
                    If inspectionClosedDate.HasValue Then
                        Return True
                    End If

                    Return False

                End With
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each id is loaded and submitted on its own inside the loop. If an exception occurs partway,
    ''' the ids handled before it stay saved and the exception is rethrown.
    ''' </summary>
    Public Function RemoveReInspection(ByVal userId As Integer, ByVal lstScheduleId As List(Of Integer)) As Boolean
        Dim objDormeVelAgendamentor As DormeVelAgendamentor
        Try
            Using objBrareVio As New BrareVio()
                With objBrareVio
                    For Each scheduleId In lstScheduleId
                        objDormeVelAgendamentor = (From a In .DormeVelAgendamentors _
                                                 Where a.AgendamentorId = scheduleId).FirstOrDefault()
                        ' Sets the flag to False, stamping the user and the time.
                        objDormeVelAgendamentor.ReInspection = False
                        objDormeVelAgendamentor.ModifiedUserId = userId
                        objDormeVelAgendamentor.ModifiedDate = GetCurrentDateTime()
                        .SubmitChanges()
                    Next
                End With
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Check if inspection execution started
    ''' </summary>
    ''' <param name="scheduleId"></param>
    ''' <returns>Started = True, Not started = False</returns>
    ''' <remarks></remarks>
    Public Function IsExecutionStarted(ByVal scheduleId As Integer, Optional ByVal inspectionStatusId As BLStatusInformation.StatusInformation = BLStatusInformation.StatusInformation.None) As Boolean
        ' The database is read only when the caller passes None. A null status becomes 0 through
        ' GetValueOrDefault before it is cast to the enum.
        Try
            If inspectionStatusId = BLStatusInformation.StatusInformation.None Then
                Using objBrareVio As New BrareVio()
                    With objBrareVio
                        inspectionStatusId = CType((From AG In .DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                                                       Select AG.StatusID_PI_StatusInformation.GetValueOrDefault(0)).FirstOrDefault(), BLStatusInformation.StatusInformation)
                    End With
                End Using
            End If

            Select Case inspectionStatusId
                ' These four statuses count as not started and fall through to Return False. Every
                ' other value returns True, including statuses not listed here. For example,
                ' AgendamentorScheduleAllocated gives False and any later workflow status gives
                ' True.
                Case BLStatusInformation.StatusInformation.ProjectCreated, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated, BLStatusInformation.StatusInformation.ProjectError, BLStatusInformation.StatusInformation.None

                Case Else
                    Return True
            End Select

            Return False

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' The lookup is handed straight to AgendamentorAccess without any change.
    ''' </summary>
    Public Function GetSupplierNoForMivoMex(ByVal scheduleId As Long) As String
        Return AgendamentorAccess.GetSupplierNoForMivoMex(scheduleId)
    End Function
#End Region

End Class
