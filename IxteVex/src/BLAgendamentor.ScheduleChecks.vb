' Three schedule checks on the partial business class: whether a project service's schedule has no
' checklist executions yet, which schedule id matches a code and technician, and whether
' configuration allows an alert email for a template code. Each method opens its own data context
' and reads only, sharing no state with the others, so they can be called in any order.
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic.Core
Imports BralaVex
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Web
Imports System.Net.Mail

Partial Public Class BLAgendamentor
    Inherits BaseBusiness

    ''' <summary>
    ''' Reports True when no checklist execution is linked to any schedule of the project service,
    ''' and hands back the first matching schedule id, or 0, through pScheduleId.
    ''' </summary>
    Public Function GetProjectSchedulesByProjectServiceId(ByVal pProjectServiceId As Long, ByRef pScheduleId As Long) As Boolean

        Dim result As Boolean
        Dim dbAgendamentor = New BrareVio
        Dim count As Integer = 0

        Dim scheduleId As Long? = (From a In dbAgendamentor.DormeVelAgendamentors _
                    Where a.ProjectServiceId = pProjectServiceId _
                        Select a.AgendamentorId).FirstOrDefault()

        If Not scheduleId.HasValue Then
            scheduleId = 0
        End If

        pScheduleId = scheduleId.Value

        ' With no schedule found, count stays 0, so the result is True.
        If pScheduleId > 0 Then

            ' The join counts executions across every schedule sharing this project service, not
            ' only the one returned, so one execution on any of them gives False.
            count = (From AG In dbAgendamentor.DormeVelAgendamentors _
                        Join CE In dbAgendamentor.PI_ChecklistExecutions _
                        On AG.AgendamentorId Equals CE.AgendamentorId_DormeVelAgendamentor _
                        Where AG.ProjectServiceId = pProjectServiceId).Count()

        End If

        If count = 0 Then
            result = True
        Else
            result = False
        End If
        Return result

    End Function

    ''' <summary>
    ''' Returns 0 both when no schedule matches the code and technician and when the query throws,
    ''' since the error is only logged.
    ''' </summary>
    Public Function GetScheduleIdByScheduleCode(ByVal scheduleCode As String, ByVal employeeId As Long) As Long

        Dim Result As Long

        Try

            Dim db As New BrareVio()

            ' Casting to Long? makes an empty result come back as Nothing rather than 0, which the
            ' HasValue check then turns into 0.
            Dim getScheduleId As Long? = (From a In db.DormeVelAgendamentors _
                                 Where a.Code = scheduleCode _
                                 AndAlso a.TechnicoId = employeeId _
                                 Select CType(a.AgendamentorId, Long?)).FirstOrDefault()

            If Not getScheduleId.HasValue Then
                getScheduleId = 0
            End If

            Result = getScheduleId.Value

        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLAgendamentor Class in GetScheduleIdByScheduleCode() " + ex.Message, "")
        End Try

        Return Result

    End Function

    Public Shared Function SendEmail(ByVal scheduleId As Integer, ByVal Templatecode As String) As Boolean

        Dim mngrDefaultValues = New DLProjectDefaultValues()

        Dim schedule_cliantId As Long = 0
        Dim schedule_serviceId As Integer = 0

        Dim result As Boolean = False
        Dim objConfigParam As New BLConfigurationParameters

        Using dbAg = New BrareVio

            Dim queryObject = (From AG In dbAg.DormeVelAgendamentors _
                                Join PB In dbAg.DormeVelProjectBasics _
                                On AG.ProjectId Equals PB.ProjectId _
                                Where AG.AgendamentorId = scheduleId _
                                Select PB.PIServiceTypeID, PB.ClientId).FirstOrDefault()

            ' Without a matching schedule and project, client and service ids stay 0 and those
            ' zeros go to the configuration lookup.
            If queryObject IsNot Nothing Then
                schedule_cliantId = queryObject.ClientId.GetValueOrDefault
                schedule_serviceId = queryObject.PIServiceTypeID.GetValueOrDefault
            End If

        End Using

        objConfigParam = objConfigParam.GetConfigurationParameters(CInt(schedule_cliantId), 0, schedule_serviceId, 0)

        If objConfigParam IsNot Nothing Then
            ' The general alert flag gates everything; SCNEW, SCUD and SCRM then pick their own
            ' flag, and any other code keeps True. For example, SCUD with the general flag True
            ' and the reschedule flag unset gives False.
            If objConfigParam.dbScheduleAlert.GetValueOrDefault Then
                result = True

                If Templatecode = "SCNEW" Then ' Condition for schedule creation
                    result = objConfigParam.dbScheduleCreateAlert.GetValueOrDefault
                ElseIf Templatecode = "SCUD" Then
                    result = objConfigParam.dbReScheduleAlert.GetValueOrDefault
                ElseIf Templatecode = "SCRM" Then
                    result = objConfigParam.dbScheduleCanceleAlert.GetValueOrDefault
                End If

            End If
        End If

        Return result

    End Function

End Class
