Imports BralaVex
Imports System.Runtime.Serialization
Imports WELMERIA.MSWord
Imports WELMERIA.Utilities.String
Imports System.IO
Imports System.Linq.Dynamic.Core
Imports PI.WordReport.Utilities
Partial Public Class BLLetterMailing
    Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Of the db-prefixed properties, SaveInspectionLetter copies only the schedule id, the two
    ''' dates, the mail type, the entity type and the template id onto a PI_InspectionLetter; dbId
    ''' is never copied, so setting it has no effect on what is saved.
    ''' </summary>
    <DataMember()> _
    Public Property dbId() As Long

    ''' <summary>
    ''' Schedule id the letter belongs to. SaveInspectionLetter narrows it with CInt, so a value
    ''' outside the Integer range raises an OverflowException at save time.
    ''' </summary>
    <DataMember()> _
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Long

    <DataMember()> _
    Public Property dbMailTypeId() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbEntityType() As String

    <DataMember()> _
    Public Property dbRelatorioTemplateId() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbLastMailedDate() As Nullable(Of Date)

    <DataMember()> _
    Public Property dbLastPrintDate() As Nullable(Of Date)

    <DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of Date)

    <DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of Date)

    ''' <summary>
    ''' The properties from here to AssetNumber are carried for display and serialization only; none
    ''' of the methods below read them or write them back to the letter record.
    ''' </summary>
    <DataMember()> _
    Public Property EntityId_PI_Entity As Nullable(Of Long)

    <DataMember()> _
    Public Property EstablishmentID() As Long

    <DataMember()> _
    Public Property ProjectId() As Long

    <DataMember()> _
    Public Property ProjectObjectID() As Long

    <DataMember()> _
    Public Property ProjectServiceID() As Long

    <DataMember()> _
    Public Property ChecklistExecutionID() As Nullable(Of Long)

    <DataMember()> _
    Public Property ScheduleNumber() As String

    <DataMember()> _
    Public Property TechnicoName() As String

    <DataMember()> _
    Public Property ScheduleDate() As Nullable(Of Date)

    <DataMember()> _
    Public Property EntityName() As String

    <DataMember()> _
    Public Property EntityNIF() As String

    <DataMember()> _
    Public Property ObjectAddress() As String

    <DataMember()> _
    Public Property Doorno() As String

    <DataMember()> _
    Public Property Floor() As String

    <DataMember()> _
    Public Property Block() As String

    <DataMember()> _
    Public Property Localide() As String

    <DataMember()> _
    Public Property Result() As String

    <DataMember()> _
    Public Property AssetNumber() As String

    ''' <summary>
    ''' Backing store for IsValidToEmail. The property has no declared type, so it is exposed as
    ''' Object; assigning a value that cannot be converted to Boolean throws an InvalidCastException
    ''' in the setter.
    ''' </summary>
    Private _IsValidToEmail As Boolean
    <DataMember()> _
    Public Property IsValidToEmail
        Get
            Return _IsValidToEmail
        End Get
        Set(ByVal value)
            _IsValidToEmail = value
        End Set
    End Property
    ''' <summary>
    ''' Holds either the raw text assigned to MailSentStatus or the localized label that the setter
    ''' puts in its place.
    ''' </summary>
    Private _mailSentStatus As String
    <DataMember()> _
    Public Property MailSentStatus() As String
        Get
            Return _mailSentStatus
        End Get
        Set(ByVal value As String)
            _mailSentStatus = value
            ' Non-numeric text, including a label that has already been translated, falls into the
            ' empty case and is kept as given, so assigning a label a second time does not change
            ' it. A numeric string is compared with the NotificationStatus values. A string equal
            ' to the number of NotificationStatus.Success, for example, becomes the
            ' "NotificationstatusSuccess" text. A number that matches no case keeps its raw
            ' digits.
            Select Case If(IsNumeric(value), value, String.Empty)
                Case String.Empty
                Case NotificationStatus.Waiting
                    ' Each label comes from GetDBString with a key and a default text, the same
                    ' pattern the error messages below use.
                    _mailSentStatus = IxteVex.BLLetterMailing.GetDBString("Notificationstatuswait", "Waiting")
                Case NotificationStatus.Success
                    _mailSentStatus = IxteVex.BLLetterMailing.GetDBString("NotificationstatusSuccess", "Success")
                Case NotificationStatus.Error_
                    _mailSentStatus = IxteVex.BLLetterMailing.GetDBString("NotificationstatusError", "Failed")
                Case NotificationStatus.Processing
                    _mailSentStatus = IxteVex.BLLetterMailing.GetDBString("NotificationstatusProcessing", "Processing")
            End Select
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns one zero-based page and sets recordCount to the total after filtering. For example,
    ''' pageIndex 2 with pageSize 20 skips 40 rows and returns rows 41 to 60. filterContition is a
    ''' System.Linq.Dynamic.Core expression string applied with Where. Because VB treats Nothing as
    ''' equal to String.Empty, a Nothing filter also takes the unfiltered branch.
    ''' </summary>
    Public Function GetLetterMailing(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal isValidityDate As Boolean, ByVal fromDate As Date, ByVal toDate As Date, ByVal filterInspectionResult As Integer, ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal mailNotSent As Boolean, ByVal printNotPrinted As Boolean, ByVal entityType As String, ByVal lastMailedDateFilter As Nullable(Of Date), ByVal lastPrintedDateFilter As Nullable(Of Date), ByVal productId As Integer, ByVal countyId As Integer, ByVal mailTypeId As Integer, ByVal inspectionResult As String) As List(Of BLLetterMailing)
        ' Both the count and the page are materialized (Count, ToList) inside the Using block,
        ' before the context is disposed.
        Using dc As New BrareVio
            If filterContition = String.Empty Then
                ' The query overload is called once for the count and once for the page, with
                ' identical arguments, so both results reflect the same filters.
                recordCount = (From ML In GetLetterMailing(dc, technicianID, isValidityDate, fromDate, toDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, entityType, lastMailedDateFilter, lastPrintedDateFilter, productId, countyId, mailTypeId, inspectionResult)).Count
                Return (From MLM In (From ML In GetLetterMailing(dc, technicianID, isValidityDate, fromDate, toDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, entityType, lastMailedDateFilter, lastPrintedDateFilter, productId, countyId, mailTypeId, inspectionResult)).Skip(pageIndex * pageSize).Take(pageSize)).ToList
            Else
                recordCount = (From MLF In (From ML In GetLetterMailing(dc, technicianID, isValidityDate, fromDate, toDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, entityType, lastMailedDateFilter, lastPrintedDateFilter, productId, countyId, mailTypeId, inspectionResult)).Where(filterContition)).Count
                ' The dynamic filter is applied before Skip and Take, so paging runs over the
                ' filtered rows and stays consistent with recordCount.
                Return (From MLM In (From MLF In (From ML In GetLetterMailing(dc, technicianID, isValidityDate, fromDate, toDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, entityType, lastMailedDateFilter, lastPrintedDateFilter, productId, countyId, mailTypeId, inspectionResult)).Where(filterContition)).Skip(pageIndex * pageSize).Take(pageSize)).ToList
            End If
        End Using
    End Function

    ''' <summary>
    ''' Creates one AgentComercial letter row per entity type that the lookup maps to the schedule's
    ''' product service type. It returns the id of the last row saved, or 0 when the schedule or its
    ''' service type is not found or the lookup is empty.
    ''' </summary>
    Public Function InsertInspectionLetterOnScheduleChange(ByVal scheduleId As Integer, ByVal loginUserId As Integer) As Long
        Dim letters As New PI_InspectionLetter
        Dim savedId As Long = 0
        Using dc As New BrareVio
            Dim dl As New DLLetterMailing
            ' Despite its name, this value holds the project's PIServiceTypeID, not a schedule id.
            ' It is Nothing when the schedule is not found or the project has no service type.
            Dim AgendamentorId = (From AG In dc.DormeVelAgendamentors Join PB In dc.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId Where AG.AgendamentorId = scheduleId Select PB.PIServiceTypeID).FirstOrDefault
            If Not AgendamentorId.HasValue Then
                Return savedId
            End If
            ' The service type is the key into the InspectionLetterEntityTypeMapping lookup group,
            ' and each item's SubDescription supplies one entity type.
            Dim lookupItems As List(Of BLLookupItems) = New BLLookupItems().GetLookUpDataItems(LookupGroups.InspectionLetterEntityTypeMapping, AgendamentorId.Value)
            For Each item In lookupItems
                ' A fresh entity is built on each pass so that every mapped entity type is saved
                ' as its own record instead of reusing the previous object. SaveOrUpdate receives
                ' True here, where SaveInspectionLetter passes False.
                letters = New PI_InspectionLetter
                letters.AgendamentorId_CH_tblagendamentor = scheduleId
                letters.EntityType = item.SubDescription
                letters.ID_PI_MailType = MailType.AgentComercial
                savedId = dl.SaveOrUpdate(loginUserId, letters, True)
            Next
        End Using
        Return savedId
    End Function

    ''' <summary>
    ''' Maps the business object onto a new PI_InspectionLetter and hands it to
    ''' DLLetterMailing.SaveOrUpdate. Callers treat a returned id greater than 0 as success.
    ''' </summary>
    Public Function SaveInspectionLetter(ByVal userId As Integer, ByVal letterMailing As BLLetterMailing) As Long
        Dim letters As New PI_InspectionLetter
        letters.AgendamentorId_CH_tblagendamentor = CInt(letterMailing.dbAgendamentorId_DormeVelAgendamentor)
        letters.LastMailedDate = letterMailing.dbLastMailedDate
        letters.LastPrintDate = letterMailing.dbLastPrintDate
        letters.ID_PI_MailType = letterMailing.dbMailTypeId
        letters.EntityType = letterMailing.dbEntityType
        letters.RelatorioTemplateId = letterMailing.dbRelatorioTemplateId
        Dim dl As New DLLetterMailing
        Return dl.SaveOrUpdate(userId, letters, False)
    End Function

    ''' <summary>
    ''' Merges the given PDFs into a file placed in the InspectionLetter file-type folder and
    ''' returns the name that CombineMultiplePDFsToTemp produces.
    ''' </summary>
    Private Function MergePDFLetterFiles(strLstURL As List(Of String)) As String

        Dim path As String = PI.WordReport.Utilities.GetFileType(FileType.InspectionLetter, False)
        Dim strAttFileName As String = String.Empty
        Dim mergeFileName As String = String.Empty

        Dim obj As New PI.WordReport.WelmeriaPDFGenerate()
        mergeFileName = obj.CombineMultiplePDFsToTemp(strLstURL.ToArray, path, False)

        Return mergeFileName
    End Function

    ''' <summary>
    ''' Same merge as MergePDFLetterFiles, but the output goes to the system temp folder.
    ''' PrintLetter uses it for the combined print file, and GenerateLetter uses it to append the
    ''' inspection report to a letter.
    ''' </summary>
    Private Function MergePrintFiles(strLstURL As List(Of String)) As String
        Dim path As String = System.IO.Path.GetTempPath()
        Dim strAttFileName As String = String.Empty
        Dim mergeFileName As String = String.Empty

        Dim obj As New PI.WordReport.WelmeriaPDFGenerate()
        mergeFileName = obj.CombineMultiplePDFsToTemp(strLstURL.ToArray, path, False)

        Return mergeFileName

    End Function

    ''' <summary>
    ''' For each schedule, in list order, this generates a letter, stamps the print date, saves the
    ''' letter record and, when the template attaches the report, records the report mailing,
    ''' history and lifecycle status. All letters are then merged into a single temp PDF, whose name
    ''' is returned.
    ''' </summary>
    Public Function PrintLetter(ByVal userId As Integer, ByVal productId As Integer, ByVal lstScheduleId As List(Of Integer), ByVal reportTemplateId As Integer, ByVal entityType As String, ByVal mailTypeId As Integer) As String
        Dim lstFileNames As New List(Of String)
        Dim mailFilePath As String = String.Empty
        Dim isValid As Boolean
        Dim lbpro As New BLProcessosInspection()
        Dim finalFileName As String = String.Empty
        Dim obj As New SPFTReportGeneration()
        Dim mergedFileName As String = String.Empty
        Dim printFileName As String = String.Empty
        Dim versionDate = String.Empty
        Dim PRServiceId As Nullable(Of Long)
        Try
            Using dc As New BrareVio
                Dim mailTypeDetail = (From MT In dc.PI_MailTypes Where MT.ID = mailTypeId Select New With {.ID = MT.ID, .EmailTemplateCode = MT.EmailTemplateCode}).FirstOrDefault
                ' A missing mail type or an empty template code stops the call before any file is
                ' generated or any record is written.
                If mailTypeDetail Is Nothing OrElse mailTypeDetail.ID < 0 OrElse String.IsNullOrEmpty(mailTypeDetail.EmailTemplateCode) Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_InspectionLetterTemplateMissing", "Please configure the letter template"), "GenerateLetter")
                End If
                ' Reads the template's AttachReport flag. A template id that does not exist yields
                ' False, so no report is attached and the post-print steps below are skipped.
                isValid = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = reportTemplateId Select RT.AttachReport.GetValueOrDefault(False)).FirstOrDefault
                PRServiceId = (From PR In dc.PI_ProductEntities Join ET In dc.PI_EntityTypes On PR.ID_PI_EntityType Equals ET.ID Where ET.EntityType = entityType AndAlso PR.PIServiceTypeId_PI_tblMasterServiceType = productId Select PR.ID).FirstOrDefault
                ' Whether there is no matching product entity or the query returns Nothing,
                ' PRServiceId ends up as 0, so the later .Value call cannot fail.
                If Not PRServiceId.HasValue Then
                    PRServiceId = 0
                End If
                For Each scheduleId In lstScheduleId
                    Dim result = New BLLetterMailing()
                    result.dbAgendamentorId_DormeVelAgendamentor = scheduleId
                    Dim inspectionLetter As New PI_InspectionLetter
                    ' Looks for an existing letter for this schedule, entity type and mail type.
                    ' When one is found, its last mailed date is carried over so the save below
                    ' does not blank it.
                    inspectionLetter = (From L In dc.PI_InspectionLetters Where L.AgendamentorId_CH_tblagendamentor = scheduleId AndAlso L.EntityType = entityType AndAlso L.ID_PI_MailType = mailTypeDetail.ID Select L).FirstOrDefault
                    If inspectionLetter IsNot Nothing Then
                        result.dbEntityType = inspectionLetter.EntityType
                        result.dbMailTypeId = inspectionLetter.ID_PI_MailType
                        result.dbRelatorioTemplateId = reportTemplateId
                        result.dbLastMailedDate = inspectionLetter.LastMailedDate
                        result.dbLastPrintDate = inspectionLetter.LastPrintDate
                    Else
                        result.dbEntityType = entityType
                        result.dbMailTypeId = mailTypeDetail.ID
                        result.dbRelatorioTemplateId = reportTemplateId
                    End If

                    ' GenerateLetter returns String.Empty when generation reports failure, and
                    ' that empty entry still goes into the merge list.
                    mailFilePath = GenerateLetter(dc, scheduleId, reportTemplateId, mailTypeDetail.EmailTemplateCode, mailTypeId, isValid)
                    ' The print date is stamped only after generation returns. An exception thrown
                    ' by GenerateLetter therefore leaves this schedule unsaved, while schedules
                    ' earlier in the list have already been saved.
                    result.dbLastPrintDate = GetCurrentDateTime(Date.MinValue, 0)
                    lstFileNames.Add(mailFilePath)
                    SaveInspectionLetter(userId, result)
                    ' These steps run only when the template attaches the report and the schedule
                    ' id is positive. They save an "R" inspection mail entry, add a ReportPrinted
                    ' history line, and move the closed-inspection lifecycle to SendingReport.
                    If isValid AndAlso scheduleId > 0 Then
                        Dim bl As New SANS
                        bl.SaveInspectionMails(scheduleId, Nothing, "R", PRServiceId.Value, entityType)
                        Dim statusBusiness As New BLStatusMaintenance
                        BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, GetDBString("lbl_ReportPrinted", "ReportPrinted"), userId, False)
                        statusBusiness.UpdateInspectionClosedStatus(userId, scheduleId, BLClients.ClosedInspectionLifecycle.SendingReport)
                    End If
                    ' Building-admin letters also receive a history entry with empty text and the
                    ' flag set to True, whether or not a report was attached.
                    If mailTypeId = MailType.EmailBuildingAdmin Then
                        BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, "", userId, True)
                    End If
                Next
            End Using
            ' The merge runs once, after the loop and outside the Using block, so the returned
            ' file holds the letters in the order of lstScheduleId.
            printFileName = MergePrintFiles(lstFileNames)
        Catch ex As Exception
            Throw ex
        End Try
        Return printFileName
    End Function

    ''' <summary>
    ''' Generates and emails one letter per schedule and returns how many schedules were both sent
    ''' and saved. The mail type must also join to a PI_EmailTemplate, so this check is stricter
    ''' than the one in PrintLetter.
    ''' </summary>
    Public Function EmailLetter(ByVal userId As Integer, ByVal productId As Integer, ByVal lstScheduleId As List(Of Integer), ByVal reportTemplateId As Integer, ByVal entityType As String, ByVal mailTypeId As Integer) As Integer
        Dim lstFileNames As New List(Of String)
        Dim isValid As Boolean
        Dim lbpro As New BLProcessosInspection()
        Dim mailFilePath As String = String.Empty
        Dim finalFileName As String = String.Empty
        Dim obj As New SPFTReportGeneration()
        Dim mergedFileName As String = String.Empty
        Dim printFileName As String = String.Empty
        Dim versionDate As String = String.Empty
        Try
            ' entityId is never assigned, so SendLetterMails always receives 0 for it.
            Dim entityId As Integer = 0
            Using dc As New BrareVio
                Dim mailTypeDetail = (From MT In dc.PI_MailTypes Join ET In dc.PI_EmailTemplates On MT.ID Equals ET.ID_PI_MailType Where MT.ID = mailTypeId Select New With {.ID = MT.ID, .EmailTemplateCode = MT.EmailTemplateCode}).FirstOrDefault
                If mailTypeDetail Is Nothing OrElse mailTypeDetail.ID < 0 OrElse String.IsNullOrEmpty(mailTypeDetail.EmailTemplateCode) Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_EmailTemplateMissing", "Please configure the Email template"), "GenerateLetter")
                End If
                isValid = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = reportTemplateId Select RT.AttachReport.GetValueOrDefault(False)).FirstOrDefault
                Dim ServiceId As Nullable(Of Long) = (From PR In dc.PI_ProductEntities Join ET In dc.PI_EntityTypes On PR.ID_PI_EntityType Equals ET.ID Where ET.EntityType = entityType AndAlso PR.PIServiceTypeId_PI_tblMasterServiceType = productId Select PR.ID).FirstOrDefault
                If Not ServiceId.HasValue Then
                    ServiceId = 0
                End If
                Dim successcount As Integer = 0
                For Each scheduleId In lstScheduleId
                    Dim result = New BLLetterMailing()
                    result.dbAgendamentorId_DormeVelAgendamentor = scheduleId
                    Dim inspectionLetter As New PI_InspectionLetter
                    inspectionLetter = (From L In dc.PI_InspectionLetters Where L.AgendamentorId_CH_tblagendamentor = scheduleId AndAlso L.EntityType = entityType AndAlso L.ID_PI_MailType = mailTypeDetail.ID Select L).FirstOrDefault
                    ' The identifying fields always come from the arguments. The existing record
                    ' contributes only its two dates, which keeps the prior print date intact when
                    ' only the mailed date changes.
                    result.dbEntityType = entityType
                    result.dbMailTypeId = mailTypeDetail.ID
                    result.dbRelatorioTemplateId = reportTemplateId
                    If inspectionLetter IsNot Nothing Then
                        result.dbLastMailedDate = inspectionLetter.LastMailedDate
                        result.dbLastPrintDate = inspectionLetter.LastPrintDate
                    End If
                    Dim letterFilePath = String.Empty
                    mailFilePath = GenerateLetter(dc, scheduleId, reportTemplateId, mailTypeDetail.EmailTemplateCode, mailTypeId, isValid)
                    ' The generated PDF is copied into the OperationMailAttachment folder under a
                    ' new GUID name, giving each mail its own attachment file. When generation
                    ' produced no file, letterFilePath stays empty and GetFileURL receives an
                    ' empty string.
                    If IO.File.Exists(mailFilePath) Then
                        Dim fileInfo As FileInfo = New FileInfo(mailFilePath)
                        letterFilePath = IO.Path.Combine(PI.WordReport.Utilities.GetFileType(FileType.OperationMailAttachment, False), Convert.ToString(Guid.NewGuid()) + ".pdf")
                        ' Any existing target is deleted because the two-argument CopyFile does
                        ' not overwrite and would throw.
                        If IO.File.Exists(letterFilePath) Then
                            IO.File.Delete(letterFilePath)
                        End If
                        My.Computer.FileSystem.CopyFile(mailFilePath, letterFilePath)
                    End If

                    ' The mailed date is set before sending but persisted only if the send
                    ' succeeds, so a failed send leaves the stored record unchanged.
                    result.dbLastMailedDate = GetCurrentDateTime(Date.MinValue, 0)
                    Dim mailId As Long = EmailBusiness.SendLetterMails(scheduleId, entityId, userId, mailTypeDetail.EmailTemplateCode, GetFileURL(letterFilePath), entityType, ServiceId.Value, isValid, "R", "", "")
                    ' A schedule is counted only when the mail id is positive and the save returns
                    ' a positive id. For example, 5 schedules with one failed send return 4.
                    If mailId > 0 Then
                        If SaveInspectionLetter(userId, result) > 0 Then
                            successcount += 1
                        End If
                    End If
                    If mailTypeId = MailType.EmailBuildingAdmin Then
                        BLObjectInspectionHistory.InsertObjectInspectionHistory(scheduleId, "", userId, True)
                    End If
                Next
                ' Returning inside the Using block still disposes the context before the count
                ' reaches the caller.
                Return successcount
            End Using
        Catch ex As ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Generates a single letter for one schedule and returns its URL, which GetFileURL derives
    ''' from the file path. The template check happens up front, so a missing template raises an
    ''' error before any file work begins.
    ''' </summary>
    Public Function GetLetterPath(ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByVal entityType As String, ByVal mailTypeId As Integer) As String
        Dim finalFileName As String = String.Empty
        Dim obj As New SPFTReportGeneration()
        Dim mergedFileName As String = String.Empty
        Dim statusId As String = "0"
        Dim versionDate As String = "1"
        Try
            Dim objtemp As New IxteVex.CHReports.BLReportGenerateParameters
            Dim letterFilePath As String
            Using dc As New BrareVio
                Dim isValid = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = reportTemplateId Select RT.AttachReport.GetValueOrDefault(False)).FirstOrDefault
                Dim mailTypeDetail = (From MT In dc.PI_MailTypes Where MT.ID = mailTypeId Select New With {.ID = MT.ID, .EmailTemplateCode = MT.EmailTemplateCode}).FirstOrDefault
                If mailTypeDetail Is Nothing OrElse mailTypeDetail.ID < 0 OrElse String.IsNullOrEmpty(mailTypeDetail.EmailTemplateCode) Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_EmailTemplateMissing", "Please configure the Email template"), "GenerateLetter")
                End If
                ' GetTemplatebyTemplateId resolves the requested id together with the template
                ' code. The resolved TemplateId replaces reportTemplateId, and that replacement id
                ' is what GenerateLetter receives.
                objtemp = GetTemplatebyTemplateId(dc, reportTemplateId, mailTypeDetail.EmailTemplateCode)
                If objtemp IsNot Nothing Then
                    reportTemplateId = objtemp.TemplateId
                    Dim TemplateName = objtemp.TemplateName
                    Dim versionId = objtemp.TemplateVersionId.ToString()
                Else
                    Throw ExceptionContainer.PIException(GetDBString("msg_InspectionLetterTemplateMissing", "Please configure the  letter template"), "GetScheduleLetterPath")
                End If
                letterFilePath = GetFileURL(GenerateLetter(dc, scheduleId, reportTemplateId, mailTypeDetail.EmailTemplateCode, mailTypeId, isValid))
            End Using
            Return letterFilePath
        Catch ex As ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies the Word template into a per-schedule folder, fills its placeholders from the
    ''' schedule's data, and has SPFT.Report produce a PDF. For the three email mail types, when the
    ''' report is attached, the letter and the inspection report are merged into that same PDF path.
    ''' It returns the PDF path, or String.Empty when generation fails.
    ''' </summary>
    Private Function GenerateLetter(ByVal dc As BrareVio, ByVal scheduleId As Integer, ByVal reportTemplateId As Integer, ByVal mailCode As String, ByVal mailTypeId As Integer, ByVal isAttachedReport As Boolean) As String
        Try
            Dim obj As New SPFTReportGeneration()
            ' The template's DefaultBookMarkValue is read here and later passed to Generate.
            Dim reportTemplateName = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = reportTemplateId Select RT.DefaultBookMarkValue).FirstOrDefault
            Dim objtemp As New IxteVex.CHReports.BLReportGenerateParameters
            objtemp = GetTemplatebyTemplateId(dc, reportTemplateId, mailCode)
            Dim templateId As Integer = 0
            Dim Tname As String = String.Empty
            Dim versionId As String = "0"
            Dim versionDate As String = "1"
            If objtemp IsNot Nothing Then
                templateId = objtemp.TemplateId
                Tname = objtemp.TemplateName
                versionId = objtemp.TemplateVersionId.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_InspectionLetterTemplateMissing", "Please configure the letter template"), "GenerateLetter")
            End If


            Dim originalTemplateFileName As String = PI.WordReport.Utilities.GetTemplate(templateId, versionId, Tname)
            ' The folder is the InspectionLetter file-type path plus the schedule id and a
            ' backslash, then passed through the string overload of GetFileType, giving each
            ' schedule its own folder.
            Dim inspectionTemplateFileName As String = PI.WordReport.Utilities.GetFileType(PI.WordReport.Utilities.FileType.InspectionLetter, False) + scheduleId.ToString + "\"
            inspectionTemplateFileName = PI.WordReport.Utilities.GetFileType(inspectionTemplateFileName)
            Dim templateArr = Tname.Split("."c)
            Dim templateName = templateId.ToString & "_" & "@" & templateArr(0) & "_" & versionId & "_" & versionDate
            inspectionTemplateFileName = inspectionTemplateFileName + templateName & ".docx"

            TemplateConverter.ConvertDOTXtoDOCX.Convert(originalTemplateFileName, inspectionTemplateFileName)
            Dim lstPlaceHolders = New List(Of PlaceholdersParam)()
            ' Placeholders are filled only for a positive template id; otherwise the report is
            ' generated with an empty placeholder list.
            If templateId > 0 Then
                Dim placeholders As New PlaceholdersParam()
                Dim mapedValue As List(Of DormeVelTemplateMapingItem) = DLProjectRelatorio.GetTemplateMappingItemforRelatorio(templateId).ToList()
                ' The schedule's report info is converted to a DataTable, and only its first row
                ' supplies values.
                Dim commonColumnValuesForPI As DataTable = WELMERIADataConvert.ToDataTable(DLRelatorioInfo.PIGetRelatorioInfoByScheduleId(scheduleId).ToList())
                Dim columnNames As DataColumnCollection = commonColumnValuesForPI.Columns
                For Each item As DormeVelTemplateMapingItem In mapedValue
                    ' A mapping whose FieldName is not a column, or any mapping at all when there
                    ' are no rows, adds no placeholder, so that control is left untouched rather
                    ' than blanked.
                    If commonColumnValuesForPI.Rows.Count > 0 AndAlso columnNames.Contains(item.FieldName) Then
                        placeholders = New PlaceholdersParam()
                        placeholders.Name = item.ControlName
                        ' Null or DBNull values become String.Empty, since Convert.ToString
                        ' returns an empty string for DBNull.
                        If String.IsNullOrEmpty(Convert.ToString(commonColumnValuesForPI(0)(item.FieldName))) Then
                            placeholders.Text = String.Empty
                        Else
                            placeholders.Text = commonColumnValuesForPI(0)(item.FieldName)
                        End If
                        lstPlaceHolders.Add(placeholders)
                    End If
                Next
            End If
            ' With PDF set to True, a successful Generate leaves the output at the same path with
            ' a .pdf extension. The code below relies on that when it derives both paths.
            Dim generateReport As New PI.WordReport.SPFT.Report(lstPlaceHolders) With {.ReportFilePath = inspectionTemplateFileName, .PDF = True}
            If generateReport.Generate(reportTemplateName) Then
                ' The whole path is lowercased before the extension is swapped. The intermediate
                ' .docx is then deleted, leaving only the PDF in the schedule folder.
                inspectionTemplateFileName = inspectionTemplateFileName.ToLower().Replace(".docx", ".pdf")
                Dim wordFilePath As String = inspectionTemplateFileName.ToLower().Replace(".pdf", ".docx")
                If IO.File.Exists(wordFilePath) Then
                    IO.File.Delete(wordFilePath)
                End If
                Dim letterFilePath = inspectionTemplateFileName
                If isAttachedReport Then
                    ' Only these three email mail types attach the report. Other mail types get
                    ' the letter alone, even when the template's AttachReport flag is set.
                    If mailTypeId = MailType.EmailToLocalConsumer OrElse mailTypeId = MailType.EmailMaintainer OrElse mailTypeId = MailType.EmailBuildingAdmin Then
                        Dim lstFileNames = New List(Of String)
                        Dim reportPath As String = String.Empty
                        Dim mergeFilePath As String = String.Empty
                        ' The letter comes first in the merge list and the inspection report
                        ' second, so the report follows the letter's pages.
                        lstFileNames.Add(inspectionTemplateFileName)
                        ' Attach Inspection Report
                        Dim bl As New BLReportGeneration
                        reportPath = bl.GenerateReport(scheduleId, Nothing, Nothing, Nothing, String.Empty, Nothing, "PDF", "", 0, 0)
                        lstFileNames.Add(GetFileFilePath(reportPath))
                        mergeFilePath = MergePrintFiles(lstFileNames)
                        ' The merged temp file is copied back over the letter's path, so callers
                        ' see one file at the same location. The existing file is deleted first
                        ' because CopyFile does not overwrite.
                        If IO.File.Exists(letterFilePath) Then
                            IO.File.Delete(letterFilePath)
                        End If
                        My.Computer.FileSystem.CopyFile(mergeFilePath, letterFilePath)
                    End If
                End If
                WELMERIA.Utilities.Logger.TraceLog(String.Concat("File Path - GenerateLetter ", letterFilePath), "")
                Return letterFilePath
            Else
                Return String.Empty
            End If
        Catch ex As ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a name from the schedule date's year, month and day, then the asset number and region
    ''' description when present, then the schedule id. For example, asset "A1", region "Norte" and
    ''' schedule 55 give the date digits followed by "_A1_Norte_55". If the schedule is not found,
    ''' the name is just the id. Month and day are not zero-padded. A found schedule with no date
    ''' throws when .Value is read.
    ''' </summary>
    Private Function GetLetterFileName(ByVal dc As BrareVio, ByVal scheduleId As Long) As String
        Dim fileAddOnName As String = String.Empty
        Dim letterCoverInfoDetails = (From AG In dc.DormeVelAgendamentors Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId Join ES In dc.PI_Establishments On PO.EstablishmentID Equals ES.ID Where AG.AgendamentorId = scheduleId Select AssetNumber = ES.AssetNumber, Description = ES.DormeVelMastRegion.Description, ScheduleDate = AG.ScheduleDate).FirstOrDefault
        If letterCoverInfoDetails IsNot Nothing Then
            fileAddOnName = letterCoverInfoDetails.ScheduleDate.Value.Year.ToString & letterCoverInfoDetails.ScheduleDate.Value.Month & letterCoverInfoDetails.ScheduleDate.Value.Day
            If Not String.IsNullOrEmpty(letterCoverInfoDetails.AssetNumber) Then
                fileAddOnName = fileAddOnName + "_" & letterCoverInfoDetails.AssetNumber
            End If
            If Not String.IsNullOrEmpty(letterCoverInfoDetails.Description) Then
                fileAddOnName = fileAddOnName + "_" & letterCoverInfoDetails.Description
            End If
        End If
        If Not String.IsNullOrEmpty(fileAddOnName) Then
            fileAddOnName = fileAddOnName + "_" & scheduleId
        Else
            fileAddOnName = scheduleId.ToString()
        End If
        Return fileAddOnName
    End Function


    ''' <summary>
    ''' An inspection result of "A" selects the approve mail type, and any other value, including
    ''' Nothing, selects disapprove. The existing letter's dates are carried over, the mailed date
    ''' is set to now, and the record is saved with user id 0 and no template id. The method returns
    ''' True when the save yields a positive id.
    ''' </summary>
    Public Function UpdateLetterMailSentDate(ByVal scheduleId As Integer, ByVal entityType As String, ByVal inspectionResult As String) As Boolean
        Dim result As Boolean
        Dim sannsScheduleID As Integer = scheduleId
        Dim objlettermailing As New BLLetterMailing
        Dim iletter As New PI_InspectionLetter
        Dim mailtypeId As Integer
        Dim ientityType As String = entityType
        If inspectionResult = "A" Then
            mailtypeId = MailType.EmailClientApprove
        Else
            mailtypeId = MailType.EmailClientDisApprove
        End If
        ' The context is used only to read the existing letter and is disposed before the save,
        ' which goes through SaveInspectionLetter and DLLetterMailing.
        Using dc As New BrareVio
            objlettermailing.dbAgendamentorId_DormeVelAgendamentor = sannsScheduleID
            iletter = (From L In dc.PI_InspectionLetters Where L.AgendamentorId_CH_tblagendamentor = sannsScheduleID AndAlso L.EntityType = ientityType AndAlso L.ID_PI_MailType = mailtypeId Select L).FirstOrDefault
        End Using
        objlettermailing.dbEntityType = ientityType
        objlettermailing.dbMailTypeId = mailtypeId
        objlettermailing.dbRelatorioTemplateId = Nothing
        If iletter IsNot Nothing Then
            objlettermailing.dbLastMailedDate = iletter.LastMailedDate
            objlettermailing.dbLastPrintDate = iletter.LastPrintDate
        End If
        objlettermailing.dbLastMailedDate = GetCurrentDateTime(Date.MinValue, 0)
        result = objlettermailing.SaveInspectionLetter(0, objlettermailing) > 0
        Return result
    End Function
    ''' <summary>
    ''' Mirrors UpdateLetterMailSentDate, but stamps the print date and keeps the existing mailed
    ''' date.
    ''' </summary>
    Public Function UpdateLetterMailPrintedDate(ByVal scheduleId As Integer, ByVal entityType As String, ByVal inspectionResult As String) As Boolean
        Dim result As Boolean
        Dim sannsScheduleID As Integer = scheduleId
        Dim objlettermailing As New BLLetterMailing
        Dim iletter As New PI_InspectionLetter
        Dim mailtypeId As Integer
        Dim ientityType As String = entityType
        If inspectionResult = "A" Then
            mailtypeId = MailType.EmailClientApprove
        Else
            mailtypeId = MailType.EmailClientDisApprove
        End If
        Using dc As New BrareVio
            objlettermailing.dbAgendamentorId_DormeVelAgendamentor = sannsScheduleID
            iletter = (From L In dc.PI_InspectionLetters Where L.AgendamentorId_CH_tblagendamentor = sannsScheduleID AndAlso L.EntityType = ientityType AndAlso L.ID_PI_MailType = mailtypeId Select L).FirstOrDefault
        End Using
        objlettermailing.dbEntityType = ientityType
        objlettermailing.dbMailTypeId = mailtypeId
        objlettermailing.dbRelatorioTemplateId = Nothing
        If iletter IsNot Nothing Then
            objlettermailing.dbLastMailedDate = iletter.LastMailedDate
            objlettermailing.dbLastPrintDate = iletter.LastPrintDate
        End If
        objlettermailing.dbLastPrintDate = GetCurrentDateTime(Date.MinValue, 0)
        result = objlettermailing.SaveInspectionLetter(0, objlettermailing) > 0
        Return result
    End Function
End Class
