' Data-access helpers built on LINQ to SQL. They cover schedule status codes, lookups of an
' employee's access settings and of a schedule's supplier number, and reading, insert-or-update
' and deleting of alert templates. Template reads and deletes go through DataContext. The
' insert-or-update and both lookups each open their own BrareVio context, so entities loaded
' through one context are not tracked by the other.
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq.Expressions

Partial Public Class DLAgendamentor
    Inherits BaseData

    Public Enum AgendamentoStatus As Integer
        ApprovedByTechnico = 4
        ExecutionStarted = 6
        ' Status 7, the one QuickProcess gives the schedules it creates by hand.
        CriadoManualmente = 7
    End Enum
End Class

Public Class AgendamentorAccess
    Public Property viewallTechnico() As Boolean
    ''' <summary>
    ''' The Integer.MaxValue default applies only to instances created without a value;
    ''' GetAgendamentorAccess always overwrites it with the employee's DesignationId.
    ''' </summary>
    Public Property dbDesignationId() As Integer? = Integer.MaxValue

    Public Shared Function GetAgendamentorAccess(ByVal technicoId As Long) As AgendamentorAccess
        Dim db = New BrareVio
        ' FirstOrDefault yields Nothing when no employee has this id, so callers must handle a
        ' Nothing result.
        Return (From a In db.DormeVelEmployeeBasics
                       Where a.EmployeeId = technicoId
                       Select New AgendamentorAccess With {
                                .viewallTechnico = a.DormeVelAccessLevel.ViewAllTechnico,
                                .dbDesignationId = a.DesignationId
                                  }
                   ).FirstOrDefault
    End Function

    Public Shared Function GetSupplierNoForMivoMex(ByVal scheduleId As Long) As String

        Dim db = New BrareVio
        ' Returns Nothing when no schedule matches scheduleId.
        Dim value = (From a In db.DormeVelAgendamentors
                     Where a.AgendamentorId = scheduleId
                     Select a.SupplierNo
                    ).FirstOrDefault


        Return value

    End Function

End Class

Public Class DLAlertTemplate
    Inherits BaseData
    Public Shared Function GetAlertTemplates(Optional ByVal AlertCode As String = Nothing) As IQueryable(Of DormeVelAlertTemplate)

        Dim objAlerts As IQueryable(Of DormeVelAlertTemplate)

        ' Only Nothing returns every template; an empty string still filters, matching codes equal
        ' to "".
        If AlertCode IsNot Nothing Then
            objAlerts = (From a In DataContext.DormeVelAlertTemplates Where a.AlertCode = AlertCode Select a).OrderBy(Function(a) a.AlertCode)
        Else
            objAlerts = (From a In DataContext.DormeVelAlertTemplates Select a).OrderBy(Function(a) a.AlertCode)
        End If

        Return objAlerts
    End Function

    Public Shared Function InsertAlertTemplate(ByVal EntityAlert As DormeVelAlertTemplate, ByVal AlertCode As String) As String

        Dim objContext As New BrareVio

        ' An empty, Nothing or "0" code means a new template, so the passed entity is inserted;
        ' any other code updates the stored row field by field.
        If Not String.IsNullOrEmpty(AlertCode) AndAlso AlertCode <> "0" Then
            'update alert
            Dim objAlert As DormeVelAlertTemplate = (From a In objContext.DormeVelAlertTemplates Where a.AlertCode = AlertCode Select a).FirstOrDefault
            objAlert.AlertDesc = EntityAlert.AlertDesc
            objAlert.AlertType = EntityAlert.AlertType
            objAlert.Content = EntityAlert.Content
            objAlert.Day = EntityAlert.Day
            objAlert.FromEmailId = EntityAlert.FromEmailId
            objAlert.PreAlert = EntityAlert.PreAlert
            objAlert.Recurrence = EntityAlert.Recurrence
            objAlert.Subject = EntityAlert.Subject
        Else
            'insert alert
            objContext.DormeVelAlertTemplates.InsertOnSubmit(EntityAlert)
        End If

        objContext.SubmitChanges()

        ' On the update path this returns the code on the passed entity, not the AlertCode
        ' argument used to find the row.
        Return EntityAlert.AlertCode

    End Function

    Public Shared Function DeleteAlertTemplate(AlertCode As String) As String
        Try
            Dim objContext = DataContext
            Dim AlertToDelete As DormeVelAlertTemplate = (From a In objContext.DormeVelAlertTemplates Where a.AlertCode = AlertCode Select a).FirstOrDefault

            objContext.DormeVelAlertTemplates.DeleteOnSubmit(AlertToDelete)

            objContext.SubmitChanges()

            ' The entity object stays readable after SubmitChanges deletes its row, so its code
            ' can still be returned.
            Return AlertToDelete.AlertCode
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
