' Tracks whether schedule records are locked for offline inspection, gathers report recipients
' from contacts, and builds the subject and tooltip text shown for an appointment. The two update
' methods each open their own data context, change the matching rows in memory and save them with
' a single SubmitChanges call. GetSenderGroup adds comma-separated e-mail lists to strings the
' caller passes in by reference. The subject and tooltip builders only assemble strings: on any
' exception they log it and return an empty string instead of failing.
Imports BralaVex
Imports System.Net.Mail
Imports TaskManager
Imports System.Data.Linq.SqlClient
Imports System.Configuration
Imports System.Net.Mime.MediaTypeNames
Imports PI.WordReport
Imports SHLOK.Utilities.UnitOfWork
Imports SHLOK.Utilities
Imports PI.Connector
Imports System.Data.SqlClient
Imports PI.Utilities


Partial Public Class BLAgendamentor
    Inherits BaseBusiness

    ''' <summary>
    ''' Returns False when no row has this id and True once the change is saved; any exception goes
    ''' back to the caller.
    ''' </summary>
    Public Function UpdateOfflineInspectionStatus(ByVal userId As Integer, _
                                   ByVal scheduleId As Integer, _
                                   ByVal isDownloaded As Boolean) As Boolean

        Try
            Dim db As New BrareVio
            ' FirstOrDefault yields Nothing for an unknown id, which leads to the False result
            ' below.
            Dim objAgendamentor = (From a In db.DormeVelAgendamentors
                                         Where a.AgendamentorId = scheduleId
                                         Select a).FirstOrDefault()

            If Not objAgendamentor Is Nothing Then

                ' True marks a download: the row is locked and the lock time is stamped. False
                ' marks a sync back: the lock is cleared and LastSyncDateTime is stamped, while
                ' LockedDateTime keeps its earlier value.
                If isDownloaded Then
                    objAgendamentor.OfflineLock = True
                    objAgendamentor.LockedDateTime = BaseBusiness.GetCurrentDateTime
                Else
                    objAgendamentor.LastSyncDateTime = BaseBusiness.GetCurrentDateTime
                    objAgendamentor.OfflineLock = False
                End If

                ' Set in both branches, so after a release LockedBy holds the user who released
                ' the row, not the one who locked it.
                objAgendamentor.LockedBy = userId
                db.SubmitChanges()

                Return True

            Else
                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Works like UpdateOfflineInspectionStatus, but for a set of ids. Ids with no matching row are
    ''' skipped without notice, and an id listed twice still matches its row only once.
    ''' </summary>
    Public Function UpdateBulkOfflineInspectionStatus(ByVal userId As Integer, _
                                   ByVal scheduleId As List(Of Integer), _
                                   ByVal isDownloaded As Boolean) As Boolean

        Try
            Dim db As New BrareVio
            ' Contains on the id list is translated into the SQL filter, so only the requested
            ' rows are loaded.
            Dim objAgendamentorList = (From a In db.DormeVelAgendamentors
                                            Where scheduleId.Contains(a.AgendamentorId)
                                            Select a).ToList()

            ' ToList returns an empty list rather than Nothing, so a call that matches no rows
            ' still returns True.
            If Not objAgendamentorList Is Nothing Then

                If isDownloaded Then
                    For Each objAgendamentor As DormeVelAgendamentor In objAgendamentorList
                        objAgendamentor.OfflineLock = isDownloaded
                        objAgendamentor.LockedDateTime = BaseBusiness.GetCurrentDateTime
                        objAgendamentor.LockedBy = userId
                    Next
                Else
                    For Each objAgendamentor As DormeVelAgendamentor In objAgendamentorList
                        objAgendamentor.OfflineLock = isDownloaded
                        objAgendamentor.LastSyncDateTime = BaseBusiness.GetCurrentDateTime
                        objAgendamentor.LockedBy = userId
                    Next
                End If
                
                ' Every changed row is sent in this one SubmitChanges call.
                db.SubmitChanges()

                Return True

            Else
                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Adds to strTo and strCc rather than replacing them: contacts under this parent ID and Type
    ''' with SendReports set go to strTo when SendReportTo is "TO" and to strCc when it is "CC".
    ''' </summary>
    Private Shared Sub GetSenderGroup(ByVal ID As Long, ByVal Type As String, ByRef strTo As String, ByRef strCc As String)
        Dim sendTo As New List(Of String)
        Dim sendCc As New List(Of String)
        Dim db As BrareVio

        ' An ID of zero or less skips the database, so the lists stay empty and the incoming
        ' strings are only trimmed.
        If ID > 0 Then
            db = New BrareVio
            sendTo = (From a In db.PI_Contacts
                      Where a.ParentID = ID AndAlso a.Type = Type AndAlso a.SendReports = True AndAlso a.SendReportTo = "TO"
                      Select a.EMail).ToList()

            sendCc = (From a In db.PI_Contacts
                  Where a.ParentID = ID AndAlso a.Type = Type AndAlso a.SendReports = True AndAlso a.SendReportTo = "CC"
                  Select a.EMail).ToList()
        End If

        ' Each address is prefixed with a comma. For example, an empty strTo with addresses A and
        ' B becomes ",A,B", and the trim below turns it into "A,B". If strTo came in as "C", the
        ' result is "C,A,B".
        For Each item As String In sendTo
            strTo = strTo & "," & item
        Next

        For Each cc As String In sendCc
            strCc = strCc & "," & cc
        Next

        ' TrimStart removes every leading comma, including the one left when the incoming string
        ' was empty.
        If (Not String.IsNullOrEmpty(strCc)) Then
            strCc = strCc.TrimStart(",")
        End If

        If (Not String.IsNullOrEmpty(strTo)) Then
            strTo = strTo.TrimStart(",")
        End If

    End Sub

    ''' <summary>
    ''' Builds "start - end - [postal - ]location - code[ - checklist][ - employee]". For example,
    ''' 09:00 to 10:30, with only blnAddress set, postal "1000", location "L" and code "S1", gives
    ''' "09:00 - 10:30 - 1000 - L - S1".
    ''' </summary>
    Private Function PrepareAppointmentInfoSubject(blnChecklist As Boolean,
                                           blnTechnico As Boolean,
                                           blnAddress As Boolean,
                                           startTime As DateTime,
                                           endTime As DateTime,
                                           postalCode As String,
                                           location As String,
                                           scheduleCode As String,
                                           checklistName As String,
                                           employeeName As String) As String

        Try
            Dim sbSubject As New System.Text.StringBuilder

            ' The times use the 24-hour HH:mm format, so 14:05 stays "14:05".
            sbSubject.Append(Convert.ToDateTime(startTime).ToString("HH:mm"))
            sbSubject.Append(" - ")
            sbSubject.Append(Convert.ToDateTime(endTime).ToString("HH:mm"))
            sbSubject.Append(" - ")

            If (blnAddress) Then
                sbSubject.Append(postalCode)
                sbSubject.Append(" - ")
            End If

            sbSubject.Append(location)
            sbSubject.Append(" - ")
            sbSubject.Append(scheduleCode)

            If (blnChecklist) Then
                sbSubject.Append(" - ")
                sbSubject.Append(checklistName)
            End If

            If (blnTechnico) Then
                sbSubject.Append(" - ")
                sbSubject.Append(employeeName)
            End If

            Return sbSubject.ToString()
        Catch ex As Exception
            ' Any failure is logged and an empty subject is returned, so the caller always
            ' receives a string.
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' The first line is always present. Two more lines, each starting with CrLf, are added only
    ''' when blnAddress is set: the establishment and contact details, then the code, checklist,
    ''' request type, distributor label, result and status.
    ''' </summary>
    Private Function PrepareAppointmentInfoToolTip(blnChecklist As Boolean,
                                           blnTechnico As Boolean,
                                           blnAddress As Boolean,
                                           ScheduleDate As DateTime,
                                           startTime As DateTime,
                                           endTime As DateTime,
                                           employeeName As String,
                                           naturezaDesc As String,
                                           distributorName As String,
                                           ServiceNo As String,
                                           price As Decimal?,
                                           establishmentName As String,
                                           address As String,
                                           doorNo As String,
                                           floor As String,
                                           block As String,
                                           postalCode As String,
                                           location As String,
                                           telephone As String,
                                           eMail As String,
                                           scheduleCode As String,
                                           checklistName As String,
                                           requestTypeDesc As String,
                                           blnDistributorRequired As Boolean,
                                           inspectionResult As String,
                                           StatusInfo As String) As String

        Try
            Dim sbToolTip As New System.Text.StringBuilder
            ' The weekday name uses the culture named in the CultureSetting app setting. If that
            ' setting is missing or not a valid culture name, CreateSpecificCulture throws, and
            ' the catch returns an empty tooltip.
            sbToolTip.Append(ScheduleDate.ToString("dddd", System.Globalization.CultureInfo.CreateSpecificCulture(ConfigurationManager.AppSettings("CultureSetting"))))
            sbToolTip.Append("-")
            ' The date is written as dd/MM/yyyy whatever the culture, so only the weekday name is
            ' localized.
            sbToolTip.Append(ScheduleDate.Date.ToString("dd/MM/yyyy"))
            sbToolTip.Append("-")
            sbToolTip.Append(Convert.ToDateTime(startTime).ToString("HH:mm"))
            sbToolTip.Append(" ")
            ' The separator word is looked up by key through GetDBString, with the shown text
            ' passed as the second argument.
            sbToolTip.Append(BaseBusiness.GetDBString("lbl_DashTo", "a:"))
            sbToolTip.Append(" ")
            sbToolTip.Append(Convert.ToDateTime(endTime).ToString("HH:mm"))
            sbToolTip.Append("-")
            sbToolTip.Append(employeeName)
            sbToolTip.Append("-")
            sbToolTip.Append(naturezaDesc)
            sbToolTip.Append("-")
            sbToolTip.Append(distributorName)
            sbToolTip.Append("-")
            sbToolTip.Append(ServiceNo)
            sbToolTip.Append("-")
            ' A price with no value adds nothing, but the dash before it is still written.
            sbToolTip.Append(price)
            If (blnAddress) Then
                sbToolTip.Append(ControlChars.CrLf)
                sbToolTip.Append(establishmentName)
                sbToolTip.Append("-")
                sbToolTip.Append(address)
                ' Door, floor and block are joined with commas, and the later parts with dashes.
                ' Each is added only when it is non-empty, so missing parts leave no empty
                ' separators.
                If (Not String.IsNullOrEmpty(doorNo)) Then
                    sbToolTip.Append(",")
                    sbToolTip.Append(doorNo)
                End If
                If (Not String.IsNullOrEmpty(floor)) Then
                    sbToolTip.Append(",")
                    sbToolTip.Append(floor)
                End If
                If (Not String.IsNullOrEmpty(block)) Then
                    sbToolTip.Append(",")
                    sbToolTip.Append(block)
                End If
                If (Not String.IsNullOrEmpty(postalCode)) Then
                    sbToolTip.Append("-")
                    sbToolTip.Append(postalCode)
                End If
                If (Not String.IsNullOrEmpty(location)) Then
                    sbToolTip.Append("-")
                    sbToolTip.Append(location)
                End If
                If (Not String.IsNullOrEmpty(telephone)) Then
                    sbToolTip.Append("-")
                    sbToolTip.Append(telephone)
                End If
                If (Not String.IsNullOrEmpty(eMail)) Then
                    sbToolTip.Append("-")
                    sbToolTip.Append(eMail)
                End If
                sbToolTip.Append(ControlChars.CrLf)
                sbToolTip.Append(scheduleCode)
                sbToolTip.Append("-")
                sbToolTip.Append(checklistName)
                sbToolTip.Append("-")
                sbToolTip.Append(requestTypeDesc)
                sbToolTip.Append("-")
                ' The boolean chooses which of the two keyed labels is written.
                If (blnDistributorRequired) Then
                    sbToolTip.Append(BaseBusiness.GetDBString("lbl_DistributorNotRequired", "c/Abertura"))
                Else
                    sbToolTip.Append(BaseBusiness.GetDBString("lbl_DistributorRequired", "s/Abertura"))
                End If
                sbToolTip.Append("-")
                ' The raw result code is written first, and a label for A, P or F is appended
                ' directly after it; any other code, or Nothing, gets no label.
                sbToolTip.Append(inspectionResult)
                Select Case inspectionResult
                    Case "A"
                        sbToolTip.Append(BaseBusiness.GetDBString("lbl_ResultApproved", "Aprovado"))
                    Case "P"
                        sbToolTip.Append(BaseBusiness.GetDBString("lbl_ResultPending", "Pendente"))
                    Case "F"
                        sbToolTip.Append(BaseBusiness.GetDBString("lbl_ResultFailed", "Reprovado"))
                End Select
                sbToolTip.Append("-")
                sbToolTip.Append(StatusInfo)
            End If

            Return sbToolTip.ToString()
        Catch ex As Exception
            ' Logs the failure and returns an empty tooltip, the same way as the subject builder.
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Return String.Empty
        End Try

    End Function


End Class
