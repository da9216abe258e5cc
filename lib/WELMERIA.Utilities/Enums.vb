Namespace WELMERIA.Utilities

    ''' <summary>Yes asks GetCurrentDateTime for the current time even when a date is passed.</summary>
    Public Enum ForceGet
        No = 0
        Yes = 1
    End Enum

    ''' <summary>MAIL_STATUS of a row of tblMail (a queued mail, SMS or push message).</summary>
    Public Enum MailStatus
        Waiting = 0
        Success = 1
        Failed = 2
        Processing = 3
    End Enum

    ''' <summary>
    ''' The policy rule triggers of an import. They are passed as the update type of
    ''' Inspection.SaveInspectionDetail, so each is the number of its QuickUpdationType
    ''' (Entity 1, Establishmento 2, Project 4, Agendamento 5).
    ''' </summary>
    Public Enum Policy
        PolicyRuleTriggerCreateEntiy = 1
        PolicyRuleTriggerCreateObject = 2
        PolicyRuleTriggerCreateProject = 4
        PolicyRuleTriggerCreateSchedule = 5
    End Enum

    ''' <summary>
    ''' Statuses compared with StatusID_PI_StatusInformation. Cancelled is the cancelled-project
    ''' status (BLStatusInformation.StatusInformation.ProjectCancelled).
    ''' </summary>
    Public Enum StatusList
        Cancelled = 16
    End Enum

    ''' <summary>
    ''' Kinds of save, compared with the update type of an inspection save: Inspection is the
    ''' full inspection save (Inspection.QuickUpdationType.All).
    ''' </summary>
    Public Enum PITypes
        Inspection = 6
    End Enum

End Namespace
