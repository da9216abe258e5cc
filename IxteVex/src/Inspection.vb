Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports BralaVex
Imports WELMERIA.Notifications
Imports System.Net.Mail
Imports System.Web
Imports System.Net.Mime
Imports PI.WordReport

Partial Public Class Inspection
    Inherits InspectionPRIVATE

    ''' <summary>
    ''' Sends pData to one save routine, chosen by matching type against QuickUpdationType. A type
    ''' value with no matching case saves nothing, but the status reset and the optional deletion
    ''' above the Select still run. messageKey and fieldKey are passed ByRef to every routine, so
    ''' the caller sees what the chosen routine writes into them.
    ''' </summary>
    Public Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer, Optional ByVal isiPad As Boolean = False) As Int64
        Try
            ' Replaces any earlier SaveStatus array with twelve zero bytes before any save routine
            ' runs.
            pData.SaveStatus = New Byte(11) {}
            ' Deleting the execution data comes before every branch below, whatever the type. Any
            ' save in the same call therefore runs after the removal.
            If pData.DeleteProjectExecution OrElse pData.DeleteScheduleExecution Then DeleteExecutionData(pData)
            Select Case type
                Case QuickUpdationType.Entity
                    SaveEntity(pData, messageKey, fieldKey, type, isiPad)
                Case QuickUpdationType.Establishmento
                    SaveObjectInspection(pData, messageKey, fieldKey, type, False, False)
                Case QuickUpdationType.ProjectContact
                    Dim contacts As New BLContacts
                    ' The main-contact flag is cleared for the object under code "E" first.
                    ' SaveContacts then writes the contacts for the same object and code after
                    ' that clear.
                    contacts.updateIsMainContactinfoToFalse("E", pData.dbObjectID)
                    SaveContacts(pData, pData.dbObjectID, "E", True)
                Case QuickUpdationType.Project
                    ' The project is saved only when ValidateProductChecklistGroup returns True.
                    ' On False nothing is saved and no error is raised here.
                    If ValidateProductChecklistGroup(pData.dbProjectId, pData.dbProjectServiceId, pData.dbProjectProductTypeID, pData.dbServiceTypeID) Then SaveProjectInspection(pData, messageKey, fieldKey, type, False, False)
                Case QuickUpdationType.Agendamento
                    SaveSchedule(pData, messageKey, fieldKey, type)
                    ' The work order is created after SaveSchedule has run, so it reads
                    ' dbScheduleID as it stands after that save.
                    CreateWorkOrder(pData.dbCreatorUserId, pData.dbScheduleID, pData.dbProjectSupplierNo, pData.dbClientID, messageKey)
                Case QuickUpdationType.All
                    If ValidateProductChecklistGroup(pData.dbProjectId, pData.dbProjectServiceId, pData.dbProjectProductTypeID, pData.dbServiceTypeID) Then SaveInspection(pData, messageKey, fieldKey, type, isiPad)
                    ' Unlike the Project case, the work order is created even when validation
                    ' fails and SaveInspection is skipped.
                    CreateWorkOrder(pData.dbCreatorUserId, pData.dbScheduleID, pData.dbProjectSupplierNo, pData.dbClientID, messageKey)
                Case QuickUpdationType.InvoiceInspection
                    SaveInvoiceInspection(pData, messageKey, fieldKey, type, False)
                Case QuickUpdationType.Entidades
                    ' Entity, Entidades and InspectionSync_Entity all call SaveEntity with the
                    ' same arguments and differ only in the type value passed on.
                    SaveEntity(pData, messageKey, fieldKey, type, isiPad)
                Case QuickUpdationType.UnScheduleProject
                    SaveSchedule(pData, messageKey, fieldKey, type)
                    CreateWorkOrder(pData.dbCreatorUserId, pData.dbScheduleID, pData.dbProjectSupplierNo, pData.dbClientID, messageKey)
                Case QuickUpdationType.ScheduleWithoutTechnician 'Without technician schedule project
                    SaveSchedule(pData, messageKey, fieldKey, type)
                    CreateWorkOrder(pData.dbCreatorUserId, pData.dbScheduleID, pData.dbProjectSupplierNo, pData.dbClientID, messageKey)
                Case QuickUpdationType.InspectionSync_Entity
                    SaveEntity(pData, messageKey, fieldKey, type, isiPad)
            End Select
        Catch wfe As WebFaultException
            ' A WebFaultException skips the logging and the ContinueWithError check, so it always
            ' reaches the caller.
            Throw wfe
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            ' Other exceptions are always logged. When ContinueWithError is True they are
            ' swallowed and the function returns normally.
            If (pData.ContinueWithError = False) Then
                Throw ex
            End If
        End Try
    End Function

    Public Function ScheduleReInspection(ByVal pScheduleId As Int64, ByVal CreatorUserId As Int64, ByVal TechnicoId As Int64, ByVal ScheduleDate As DateTime, starttime As DateTime, ByVal endTime As DateTime?, ByVal price As Decimal, ByVal vatPercent As Decimal, ByVal requestTypeId As Int64, ByRef message As String) As Int64
        Return CreateReInspection(pScheduleId, CreatorUserId, TechnicoId, ScheduleDate, starttime, endTime, price, vatPercent, requestTypeId, message)
    End Function

    Public Function DeleteChecklistExecutiondInspectionData(ByVal dc As BrareVio, ByVal scheduleId As Int64) As Boolean
        ' Runs the deletion on the caller's context dc, not on a new one.
        Return DeleteExecutedInspectionData(dc, scheduleId)
    End Function

    ''' <summary>
    ''' The integer type argument of SaveInspectionDetail is compared against these values.
    ''' </summary>
    Public Enum QuickUpdationType As Integer
        Entity = 1
        Establishmento = 2
        ProjectContact = 3
        Project = 4
        Agendamento = 5
        All = 6
        InvoiceInspection = 7
        Entidades = 8
        UnScheduleProject = 9
        ScheduleWithoutTechnician = 10
        InspectionSync_Entity = 11
    End Enum

End Class
