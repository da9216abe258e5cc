' Holds one schedule confirmation letter row and produces the letters themselves. Each row carries
' print and email timestamps for three recipients (entity, distributor and client), audit fields,
' listing fields such as schedule number, address and result, and per-recipient mail status text.
' PrintScheduleLetter drives the print path: for each schedule id it loads the stored dates, calls
' GenerateLetter with the recipient's template code, stamps that recipient's printed date, saves
' the row, and finally merges all generated PDFs into one file. GetScheduleLetterPath rebuilds the
' same file name GenerateLetter writes, so it can return an existing PDF and only generates one
' when none is on disk. GetScheduleConformLetter counts and pages the listing by calling another
' GetScheduleConformLetter overload.
Imports BralaVex
Imports System.IO
Imports System.IO.Compression
Imports System.Linq.Dynamic.Core
Imports SHLOK.Utilities
Imports System.Runtime.Serialization
Imports PI.WordReport.Utilities
Imports IxteVex.CHReports
Imports SHLOK.Web.Libraries

<DataContractAttribute()> _
Partial Public Class BLScheduleConfirmationLetter
    Inherits BaseBusiness
    Private _dbId As Long
    Private _dbAgendamentorId_DormeVelAgendamentor As Long
    ''' <summary>
    ''' The six recipient dates below stay Nothing until they are loaded from a stored row or, for
    ''' the printed dates, stamped by PrintScheduleLetter.
    ''' </summary>
    Private _dbEntityEmailDate As Nullable(Of DateTime)
    Private _dbEntityPrintedDate As Nullable(Of DateTime)
    Private _dbDistributorEmailDate As Nullable(Of DateTime)
    Private _dbDistributorPrintedDate As Nullable(Of DateTime)
    Private _dbClientEmailDate As Nullable(Of DateTime)
    Private _dbClientPrintedDate As Nullable(Of DateTime)
    Private _dbCreatorUserID As Nullable(Of Integer)
    Private _dbCreationDate As Nullable(Of DateTime)
    Private _dbModifierUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)
    Private _entityId_PI_Entity As Nullable(Of Long)
    Private _establishmentID As Long
    Private _projectId As Long
    Private _projectObjectID As Long
    Private _projectServiceID As Long
    Private _checklistExecutionID As Nullable(Of Long)
    Private _scheduleNumber As String
    Private _technicoName As String
    Private _scheduleDate As Nullable(Of DateTime)
    Private _entityName As String
    Private _entityNIF As String
    Private _objectAddress As String
    Private _doorno As String
    Private _floor As String
    Private _block As String
    Private _localide As String
    Private _result As String
    Private _assetNumber As String
    Private _isValidEntityEmail As Boolean
    Private _isValidDistributorEmail As Boolean
    Private _isValidClientEmail As Boolean
    Private _IsValidToEmail As Boolean
    ''' <summary>
    ''' The three status fields hold either localized status text or the raw value that was
    ''' assigned, depending on what the matching setter could map.
    ''' </summary>
    Private _entityMailSentStatus As String
    Private _distributorMailSentStatus As String
    Private _clientMailSentStatus As String

    <DataMember()> _
    Public Property dbId() As Long
        Get
            Return Me._dbId
        End Get
        Set(ByVal value As Long)
            Me._dbId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Long
        Get
            Return Me._dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As Long)
            Me._dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEntityEmailDate() As Nullable(Of DateTime)
        Get
            Return Me._dbEntityEmailDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbEntityEmailDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEntityPrintedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbEntityPrintedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbEntityPrintedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDistributorEmailDate() As Nullable(Of DateTime)
        Get
            Return Me._dbDistributorEmailDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbDistributorEmailDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDistributorPrintedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbDistributorPrintedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbDistributorPrintedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbClientEmailDate() As Nullable(Of DateTime)
        Get
            Return Me._dbClientEmailDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbClientEmailDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbClientPrintedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbClientPrintedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbClientPrintedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return Me._dbCreatorUserID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._dbCreatorUserID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return Me._dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbCreationDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifierUserId() As Nullable(Of Integer)
        Get
            Return Me._dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._dbModifierUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbModifiedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property EntityId_PI_Entity() As Nullable(Of Long)
        Get
            Return Me._entityId_PI_Entity
        End Get
        Set(ByVal value As Nullable(Of Long))
            Me._entityId_PI_Entity = value
        End Set
    End Property
    <DataMember()> _
    Public Property EstablishmentID() As Long
        Get
            Return Me._establishmentID
        End Get
        Set(ByVal value As Long)
            Me._establishmentID = value
        End Set
    End Property
    <DataMember()> _
    Public Property ProjectId() As Long
        Get
            Return Me._projectId
        End Get
        Set(ByVal value As Long)
            Me._projectId = value
        End Set
    End Property
    <DataMember()> _
    Public Property ProjectObjectID() As Long
        Get
            Return Me._projectObjectID
        End Get
        Set(ByVal value As Long)
            Me._projectObjectID = value
        End Set
    End Property
    <DataMember()> _
    Public Property ProjectServiceID() As Long
        Get
            Return Me._projectServiceID
        End Get
        Set(ByVal value As Long)
            Me._projectServiceID = value
        End Set
    End Property
    <DataMember()> _
    Public Property ChecklistExecutionID() As Nullable(Of Long)
        Get
            Return Me._checklistExecutionID
        End Get
        Set(ByVal value As Nullable(Of Long))
            Me._checklistExecutionID = value
        End Set
    End Property
    <DataMember()> _
    Public Property ScheduleNumber() As String
        Get
            Return Me._scheduleNumber
        End Get
        Set(ByVal value As String)
            Me._scheduleNumber = value
        End Set
    End Property
    <DataMember()> _
    Public Property TechnicoName() As String
        Get
            Return Me._technicoName
        End Get
        Set(ByVal value As String)
            Me._technicoName = value
        End Set
    End Property
    <DataMember()> _
    Public Property ScheduleDate() As Nullable(Of DateTime)
        Get
            Return Me._scheduleDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._scheduleDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property EntityName() As String
        Get
            Return Me._entityName
        End Get
        Set(ByVal value As String)
            Me._entityName = value
        End Set
    End Property
    <DataMember()> _
    Public Property EntityNIF() As String
        Get
            Return Me._entityNIF
        End Get
        Set(ByVal value As String)
            Me._entityNIF = value
        End Set
    End Property
    <DataMember()> _
    Public Property ObjectAddress() As String
        Get
            Return Me._objectAddress
        End Get
        Set(ByVal value As String)
            Me._objectAddress = value
        End Set
    End Property
    <DataMember()> _
    Public Property Doorno() As String
        Get
            Return Me._doorno
        End Get
        Set(ByVal value As String)
            Me._doorno = value
        End Set
    End Property
    <DataMember()> _
    Public Property Floor() As String
        Get
            Return Me._floor
        End Get
        Set(ByVal value As String)
            Me._floor = value
        End Set
    End Property
    <DataMember()> _
    Public Property Block() As String
        Get
            Return Me._block
        End Get
        Set(ByVal value As String)
            Me._block = value
        End Set
    End Property
    <DataMember()> _
    Public Property Localide() As String
        Get
            Return Me._localide
        End Get
        Set(ByVal value As String)
            Me._localide = value
        End Set
    End Property
    <DataMember()> _
    Public Property Result() As String
        Get
            Return Me._result
        End Get
        Set(ByVal value As String)
            Me._result = value
        End Set
    End Property
    <DataMember()> _
    Public Property AssetNumber() As String
        Get
            Return Me._assetNumber
        End Get
        Set(ByVal value As String)
            Me._assetNumber = value
        End Set
    End Property
    <DataMember()> _
    Public Property IsValidEntityEmail() As Boolean
        Get
            Return Me._isValidEntityEmail
        End Get
        Set(ByVal value As Boolean)
            Me._isValidEntityEmail = value
        End Set
    End Property
    <DataMember()> _
    Public Property IsValidDistributorEmail() As Boolean
        Get
            Return Me._isValidDistributorEmail
        End Get
        Set(ByVal value As Boolean)
            Me._isValidDistributorEmail = value
        End Set
    End Property
    <DataMember()> _
    Public Property IsValidClientEmail() As Boolean
        Get
            Return Me._isValidClientEmail
        End Get
        Set(ByVal value As Boolean)
            Me._isValidClientEmail = value
        End Set
    End Property
    ''' <summary>
    ''' The property is typed Object while the backing field is Boolean, so an assigned value goes
    ''' through VB's conversion to Boolean when stored: the string "True" becomes True, and a value
    ''' that cannot convert throws.
    ''' </summary>
    <DataMember()> _
    Public Property IsValidToEmail() As Object
        Get
            Return _IsValidToEmail
        End Get
        Set(ByVal value As Object)
            _IsValidToEmail = value
        End Set
    End Property

    <DataMember()> _
    Public Property EntityMailSentStatus() As String
        Get
            Return _entityMailSentStatus
        End Get
        Set(ByVal value As String)
            ' Storing the raw value first means every case the mapping below does not reach keeps
            ' exactly what was passed in, with no extra else branch.
            Me._entityMailSentStatus = value
            ' VB treats Nothing as equal to String.Empty, so both null and "" skip the mapping
            ' and are stored as given. A non-empty value is compared as a number only when it
            ' is numeric, so non-numeric text such as "abc" is stored as given.
            If Not value = String.Empty AndAlso IsNumeric(value) Then
                ' The String is compared with 0 as a number, so "0", "00" and "0.0" all select the
                ' waiting text. Because the stored text is then no longer numeric, assigning the
                ' getter's output back, for example during deserialization, leaves it unchanged
                ' instead of mapping it again.
                If value = 0 Then
                    ' Each branch passes a lookup key and default English text to GetDBString and
                    ' stores the text it returns. From then on the getter yields that text, not
                    ' the numeric code.
                    _entityMailSentStatus = GetDBString("Notificationstatuswait", "Waiting")
                ElseIf value = 1 Then
                    _entityMailSentStatus = GetDBString("NotificationstatusSuccess", "Success")
                ElseIf value = 2 Then
                    _entityMailSentStatus = GetDBString("NotificationstatusError", "Failed")
                ElseIf value = 3 Then
                    _entityMailSentStatus = GetDBString("NotificationstatusProcessing", "Processing")
                End If
            End If
        End Set
    End Property
    <DataMember()> _
    Public Property DistributorMailSentStatus() As String
        Get
            Return _distributorMailSentStatus
        End Get
        Set(ByVal value As String)
            Me._distributorMailSentStatus = value
            ' Same rules as EntityMailSentStatus. Nothing and "" are kept, 0 to 3 become
            ' localized text, other numbers stay raw, and non-numeric text is kept.
            If Not value = String.Empty AndAlso IsNumeric(value) Then
                If value = 0 Then
                    ' These code-to-key pairs match the entity and client setters, so a given code
                    ' reads the same for all three recipients.
                    _distributorMailSentStatus = GetDBString("Notificationstatuswait", "Waiting")
                ElseIf value = 1 Then
                    _distributorMailSentStatus = GetDBString("NotificationstatusSuccess", "Success")
                ElseIf value = 2 Then
                    _distributorMailSentStatus = GetDBString("NotificationstatusError", "Failed")
                ElseIf value = 3 Then
                    _distributorMailSentStatus = GetDBString("NotificationstatusProcessing", "Processing")
                End If
            End If
        End Set
    End Property
    <DataMember()> _
    Public Property ClientMailSentStatus() As String
        Get
            Return _clientMailSentStatus
        End Get
        Set(ByVal value As String)
            Me._clientMailSentStatus = value
            ' Same rules as EntityMailSentStatus. Nothing and "" are kept, 0 to 3 become
            ' localized text, other numbers stay raw, and non-numeric text is kept.
            If Not value = String.Empty AndAlso IsNumeric(value) Then
                If value = 0 Then
                    ' Code 3 maps to the processing text here too. A code such as 4 or -1 passes
                    ' IsNumeric, matches no branch and stays as raw digits.
                    _clientMailSentStatus = GetDBString("Notificationstatuswait", "Waiting")
                ElseIf value = 1 Then
                    _clientMailSentStatus = GetDBString("NotificationstatusSuccess", "Success")
                ElseIf value = 2 Then
                    _clientMailSentStatus = GetDBString("NotificationstatusError", "Failed")
                ElseIf value = 3 Then
                    _clientMailSentStatus = GetDBString("NotificationstatusProcessing", "Processing")
                End If
            End If
        End Set
    End Property

#Region "Save,UpdateScheduleConfirmationLetter"

    ''' <summary>
    ''' Reads from the scheduleLetter argument, not from the instance it is called on. Only the
    ''' agendamentor id and the six recipient dates are copied, so dbId, audit fields and listing
    ''' fields never reach the data layer from here. Every date is passed on as it is, Nothing
    ''' included. PrintScheduleLetter loads the stored dates first and changes just one, so the
    ''' others are passed through unchanged. The Long returned is whatever SaveOrUpdate returns.
    ''' </summary>
    Public Function SaveScheduleConfirmationLetter(ByVal userId As Integer, ByVal scheduleLetter As BLScheduleConfirmationLetter) As Long
        Dim schConfirmationData As New PI_ScheduleConfirmationLetter()
        schConfirmationData.AgendamentorId_DormeVelAgendamentor = scheduleLetter.dbAgendamentorId_DormeVelAgendamentor
        schConfirmationData.EntityEmailDate = scheduleLetter.dbEntityEmailDate
        schConfirmationData.EntityPrintedDate = scheduleLetter.dbEntityPrintedDate
        schConfirmationData.DistributorEmailDate = scheduleLetter.dbDistributorEmailDate
        schConfirmationData.DistributorPrintedDate = scheduleLetter.dbDistributorPrintedDate
        schConfirmationData.ClientEmailDate = scheduleLetter.dbClientEmailDate
        schConfirmationData.ClientPrintedDate = scheduleLetter.dbClientPrintedDate
        Return New DLScheduleConfirmationLetter().SaveOrUpdate(userId, schConfirmationData)
    End Function

    ''' <summary>
    ''' Passes the id straight to the data layer and returns its String result unchanged.
    ''' </summary>
    Public Function DeleteScheduleConfirmationLetter(ByVal ScheduleConfirmationLetterId As Long) As String
        Return New DLScheduleConfirmationLetter().DeleteScheduleConfirmationLetter(ScheduleConfirmationLetterId)
    End Function

#End Region
#Region "Print Schedule Confirmation Letter"

#Region "enum"

    ''' <summary>
    ''' Each value selects one template code ("LTSCENT", "LTSCDIS", "LTSCCLIENT") and one
    ''' printed-date field. A value outside 1 to 3, such as a cast 0, matches no branch in
    ''' PrintScheduleLetter or GetScheduleLetterPath.
    ''' </summary>
    Public Enum MailPrintTo
        Entity = 1
        Distributor = 2
        Client = 3
    End Enum

#End Region

    ''' <summary>
    ''' Returns the result of merging one letter per schedule id, in the order of lstScheduleId.
    ''' Schedules are handled one at a time. If a letter cannot be produced, the exception stops the
    ''' loop: rows for schedules already processed have been saved with their new printed dates, but
    ''' no merged file is returned.
    ''' </summary>
    Public Function PrintScheduleLetter(ByVal userId As Integer, ByVal lstScheduleId As List(Of Integer), ByVal mailOrPrintTo As MailPrintTo) As String
        Try
            Dim filePathsList As List(Of String) = New List(Of String)
            Dim strFilePath As String = String.Empty

            Dim objReportTs As New BLProcessosInspection()
            Dim spftReportGeneration = New SPFTReportGeneration()
            Dim filePathsPDFList As String = String.Empty
            ' One context serves the whole loop and is handed to GenerateLetter, so every template
            ' lookup and data read shares it until the Using block disposes it.
            Using dc = New BrareVio
                For Each scheduleId As Integer In lstScheduleId

                    ' A fresh object for each schedule keeps one schedule's dates from leaking
                    ' into the next row that is saved.
                    Dim scheduleLetterTs As New BLScheduleConfirmationLetter()
                    scheduleLetterTs.dbAgendamentorId_DormeVelAgendamentor = scheduleId
                    ' If no letter row exists yet, all dates stay Nothing and the save below
                    ' records only the date stamped in this pass.
                    Dim sclt = (From SL In dc.PI_ScheduleConfirmationLetters Where SL.AgendamentorId_DormeVelAgendamentor = scheduleId Select SL).FirstOrDefault()
                    If sclt IsNot Nothing Then
                        scheduleLetterTs.dbEntityPrintedDate = sclt.EntityPrintedDate
                        scheduleLetterTs.dbDistributorPrintedDate = sclt.DistributorPrintedDate
                        scheduleLetterTs.dbClientPrintedDate = sclt.ClientPrintedDate
                        scheduleLetterTs.dbEntityEmailDate = sclt.EntityEmailDate
                        scheduleLetterTs.dbDistributorEmailDate = sclt.DistributorEmailDate
                        scheduleLetterTs.dbClientEmailDate = sclt.ClientEmailDate
                    End If

                    ' mailOrPrintTo holds a single enum value, so at most one of these three
                    ' branches runs for each schedule.
                    If mailOrPrintTo = MailPrintTo.Entity Then
                        strFilePath = GenerateLetter(dc, scheduleId, "LTSCENT")
                        ' GenerateLetter throws on its own when no template is configured. An
                        ' empty path here means the report generation returned False.
                        If String.IsNullOrEmpty(strFilePath) Then
                            Throw ExceptionContainer.PIException(GetDBString("lblEntityScheduleLetterTemplateMissing", "Entity Schedule Letter Template is Missing"), "GenerateReport")
                        Else
                            ' The printed date is stamped only after a non-empty path comes back,
                            ' so a failed letter never records a print.
                            scheduleLetterTs.dbEntityPrintedDate = GetCurrentDateTime(Date.MinValue, ForceGet.Yes)
                            ' GenerateLetter returns a value built by GetFileURL. It goes through
                            ' GetFileFilePath before being queued for the merge.
                            filePathsList.Add(GetFileFilePath(strFilePath))
                        End If
                    End If
                    If mailOrPrintTo = MailPrintTo.Distributor Then
                        strFilePath = GenerateLetter(dc, scheduleId, "LTSCDIS")
                        If String.IsNullOrEmpty(strFilePath) Then
                            Throw ExceptionContainer.PIException(GetDBString("lblDistributorScheduleLetterTemplateMissing", "Distributor Schedule Letter Template is Missing"), "GenerateReport")
                        Else
                            scheduleLetterTs.dbDistributorPrintedDate = GetCurrentDateTime(Date.MinValue, ForceGet.Yes)
                            filePathsList.Add(GetFileFilePath(strFilePath))
                        End If
                    End If
                    If mailOrPrintTo = MailPrintTo.Client Then
                        strFilePath = GenerateLetter(dc, scheduleId, "LTSCCLIENT")
                        If String.IsNullOrEmpty(strFilePath) Then
                            Throw ExceptionContainer.PIException(GetDBString("lblClientScheduleLetterTemplateMissing", "Client Schedule Letter Template is Missing"), "GenerateReport")
                        Else
                            scheduleLetterTs.dbClientPrintedDate = GetCurrentDateTime(Date.MinValue, ForceGet.Yes)
                            filePathsList.Add(GetFileFilePath(strFilePath))
                        End If
                    End If
                    ' Runs once per schedule even when no branch matched, so an out-of-range
                    ' mailOrPrintTo still saves the loaded dates unchanged.
                    SaveScheduleConfirmationLetter(userId, scheduleLetterTs)
                Next
            End Using

            Return MergePDFLetterFiles(filePathsList)
        Catch ex As Exception
            ' Rethrows the caught exception to the caller, so failures, including template-missing
            ' exceptions, propagate.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes the files in list order together with the system temp directory. The merged result's
    ''' location string comes back from CombineMultiplePDFsToTemp.
    ''' </summary>
    Private Function MergePDFLetterFiles(ByVal strLstURL As List(Of String)) As String
        Dim strLogoFilePath As String = System.IO.Path.GetTempPath()
        Dim Statusinfo As String = String.Empty
        Dim pdfGenarate = New PI.WordReport.ShlokPDFGenerate()
        Return pdfGenarate.CombineMultiplePDFsToTemp(strLstURL.ToArray(), strLogoFilePath, False)
    End Function

    ''' <summary>
    ''' Returns a letter URL for one schedule and recipient, reusing an earlier PDF when its file
    ''' exists. The file name embeds the template version, so after a template version change the
    ''' old PDF is not found and a new one is generated.
    ''' </summary>
    Public Function GetScheduleLetterPath(ByVal scheduleId As Integer, ByVal mailOrPrintTo As MailPrintTo) As String

        Try
            Dim spftReportGeneration = New SPFTReportGeneration()
            Dim docPath As String
            Dim strFilePath As String
            Dim strTemplateName As String = String.Empty
            Dim intTemplateId As Integer
            Dim strTemplateVersionId As String = 0
            Dim reportLocId As String = 1
            Dim _reportParam As Business.CHReports.BLReportGenerateParameters = New Business.CHReports.BLReportGenerateParameters
            Dim mailCode As String = String.Empty
            ' An out-of-range mailOrPrintTo leaves mailCode empty, and that empty code is still
            ' passed to GetTemplateId.
            If mailOrPrintTo = MailPrintTo.Entity Then
                mailCode = "LTSCENT"
            ElseIf mailOrPrintTo = MailPrintTo.Distributor Then
                mailCode = "LTSCDIS"
            ElseIf mailOrPrintTo = MailPrintTo.Client Then
                mailCode = "LTSCCLIENT"
            End If
            Using dc = New BrareVio
                ' The same template lookup GenerateLetter performs. The id, name and version read
                ' here must be the ones GenerateLetter puts in the file name, or the cached PDF is
                ' never found.
                _reportParam = GetTemplateId(dc, scheduleId, mailCode)
                If Not _reportParam Is Nothing Then
                    intTemplateId = _reportParam.TemplateId
                    strTemplateName = _reportParam.TemplateName
                    strTemplateVersionId = _reportParam.TemplateVersionId.ToString()
                Else
                    Throw ExceptionContainer.PIException(GetDBString("msg_ScheduleLetterTemplateMissing", "Please configure the schedule letter template"), "GetScheduleLetterPath")
                End If

                ' One folder per schedule id. This path must be built exactly as in
                ' GenerateLetter.
                strFilePath = GetFileType(FileType.ScheduleLetters, False) & scheduleId.ToString() & "\"
                strFilePath = GetFileType(strFilePath)
                ' templateInfo(0) is the template name up to its first dot: "Letter.dotx" gives
                ' "Letter", "my.letter.dotx" gives "my", and a name with no dot is used whole.
                Dim templateInfo = strTemplateName.Split(".")
                strFilePath = strFilePath & intTemplateId.ToString() & "_@" & templateInfo(0) & "_" & strTemplateVersionId & "_" & reportLocId & ".pdf"
                docPath = GetFileURL(strFilePath)
                ' When the PDF is missing, GenerateLetter writes it at the same path and its URL
                ' replaces the one computed above.
                If Not (File.Exists(strFilePath)) Then
                    docPath = GenerateLetter(dc, scheduleId, mailCode)
                End If
            End Using
            Return docPath
        Catch ex As System.ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Fills a recipient's Word template with data for one schedule and turns it into a PDF. The
    ''' steps are: look up the template for mailCode, copy it as a .docx into the schedule's folder,
    ''' build placeholders from the first schedule data row, generate the PDF, delete the .docx, and
    ''' return the PDF's URL. It returns an empty string when generation reports failure, and throws
    ''' when no template is configured.
    ''' </summary>
    Private Function GenerateLetter(ByVal dc As BrareVio, ByVal scheduleId As Integer, ByVal mailCode As String) As String

        Try
            Dim spftReportGeneration = New SPFTReportGeneration()
            Dim intRelatorioTemplateId As Integer = 0
            Dim strFilePath As String
            Dim strTemplateName As String = String.Empty
            Dim intTemplateId As Integer
            Dim strTemplateVersionId As String = 0
            Dim strTemplateClass As String
            Dim reportLocId As String = 1
            Dim _reportParam As Business.CHReports.BLReportGenerateParameters = New Business.CHReports.BLReportGenerateParameters
            _reportParam = GetTemplateId(dc, scheduleId, mailCode)
            If Not _reportParam Is Nothing Then
                intTemplateId = _reportParam.TemplateId
                strTemplateName = _reportParam.TemplateName
                strTemplateVersionId = _reportParam.TemplateVersionId.ToString()
            Else
                Throw ExceptionContainer.PIException(GetDBString("msg_ScheduleLetterTemplateMissing", "Please configure the schedule letter template"), "GenerateLetter")
            End If
            ' The template's DefaultBookMarkValue is passed to Generate below. It is Nothing when
            ' no template row has this id.
            strTemplateClass = (From RT In dc.DormeVelRelatorioTemplates Where RT.RelatorioTemplateId = intTemplateId Select RT.DefaultBookMarkValue).FirstOrDefault()

            ' GetTemplate resolves the template file that is then converted into the working
            ' .docx.
            Dim templateName = GetTemplate(intTemplateId, strTemplateVersionId, strTemplateName)

            strFilePath = GetFileType(FileType.ScheduleLetters, False) & scheduleId.ToString() & "\"
            strFilePath = GetFileType(strFilePath)
            Dim templateInfo = strTemplateName.Split(".")
            ' Same naming scheme as GetScheduleLetterPath but with .docx. The extension is swapped
            ' to .pdf after generation, so both methods end at the same file.
            strFilePath = strFilePath & intTemplateId.ToString() & "_@" & templateInfo(0) & "_" & strTemplateVersionId & "_" & reportLocId & ".docx"

            ' Writes the working .docx at strFilePath. The report below fills this file and uses
            ' its path to place the PDF.
            TemplateConverter.ConvertDOTXtoDOCX.Convert(templateName, strFilePath)
            Dim lstPram As New List(Of SHLOK.MSWord.PlaceholdersParam)
            ' With template id 0 no placeholders are built, and the document is generated with its
            ' template text only.
            If intTemplateId > 0 Then
                Dim param As New SHLOK.MSWord.PlaceholdersParam()

                ' Each mapping item links a template control name to a column of the schedule
                ' data. Only row 0 of that data is used.
                Dim lstTemplate As List(Of DormeVelTemplateMapingItem) = Data.DLProjectRelatorio.GetTemplateMappingItemforRelatorio(intTemplateId).ToList()
                Dim InfracaoR = SHLOK.Utilities.SHLOKDataConvert.ToDataTable((Data.DLRelatorioInfo.PIGetRelatorioInfoByScheduleId(scheduleId)).ToList())
                Dim sheetColumns = InfracaoR.Columns
                For Each itemX As DormeVelTemplateMapingItem In lstTemplate
                    ' A mapping item whose column is absent is skipped, and with no data rows no
                    ' placeholder is added at all.
                    If 0 < InfracaoR.Rows.Count AndAlso sheetColumns.Contains(itemX.FieldName) Then
                        param = New SHLOK.MSWord.PlaceholdersParam()
                        param.Name = itemX.ControlName
                        ' Convert.ToString turns DBNull and Nothing into "", so empty and null
                        ' columns become empty text and CType is never applied to DBNull.
                        If String.IsNullOrEmpty(Convert.ToString(InfracaoR(0)(itemX.FieldName))) Then
                            param.Text = String.Empty
                        Else

                            param.Text = CType(InfracaoR(0)(itemX.FieldName), String)
                        End If
                        lstPram.Add(param)
                    End If
                Next
            End If
            Dim summaryReport As New PI.WordReport.SPFT.Report(lstPram)
            summaryReport.ReportFilePath = strFilePath
            summaryReport.PDF = True
            ' Pass bookmark value and generate Report
            Dim retstatus As Boolean = summaryReport.Generate(strTemplateClass)
            If (retstatus) Then
                ' ToLower applies to the whole path, not only the extension, so the path and the
                ' URL built from it are lower case throughout.
                strFilePath = strFilePath.ToLower.Replace(".docx", ".pdf")
                Dim wordFilePath = strFilePath.ToLower.Replace(".pdf", ".docx")
                ' Only the intermediate .docx is removed. The PDF stays on disk, and
                ' GetScheduleLetterPath later returns it without generating again.
                If File.Exists(wordFilePath) Then
                    File.Delete(wordFilePath)
                End If

                Dim filePath As String = GetFileURL(strFilePath)
                Logger.TraceLog("File Path - GenerateLetter " & filePath, "")
                Return filePath
            Else
                Return String.Empty
            End If
        Catch ex As System.ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns one page of the listing and sets recordCount to the total number of matching records
    ''' before paging. pageIndex is zero-based: pageIndex 2 with pageSize 20 skips 40 records and
    ''' returns records 41 to 60.
    ''' </summary>
    Public Function GetScheduleConformLetter(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal filterInspectionResult As String, ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal mailNotSent As Boolean, ByVal printNotPrinted As Boolean, ByVal mailOrPrintTo As MailPrintTo, ByVal lastMailedDateFilter As Nullable(Of DateTime), ByVal lastPrintedDateFilter As Nullable(Of DateTime), ByVal productId As Integer, ByVal showAll As Boolean) As List(Of BLScheduleConfirmationLetter)
        ' Nothing also equals String.Empty in VB, so a null filter takes this unfiltered branch.
        If filterContition = String.Empty Then
            ' The overload is called once for the count and again for the page, so its query runs
            ' twice. Rows that change between the two calls can make the count disagree with the
            ' page.
            recordCount = GetScheduleConformLetter(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, mailOrPrintTo, lastMailedDateFilter, lastPrintedDateFilter, productId, showAll).Count()
            Return GetScheduleConformLetter(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, mailOrPrintTo, lastMailedDateFilter, lastPrintedDateFilter, productId, showAll).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        Else
            ' filterContition is a Dynamic LINQ expression string applied through Where. The same
            ' filter goes into both the count and the page, so recordCount matches the filtered
            ' set.
            recordCount = GetScheduleConformLetter(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, mailOrPrintTo, lastMailedDateFilter, lastPrintedDateFilter, productId, showAll).Where(filterContition).Count()
            Return GetScheduleConformLetter(technicianID, InspectionFromDate, InspectionToDate, filterInspectionResult, addressFilter, delegationAddressId, mailNotSent, printNotPrinted, mailOrPrintTo, lastMailedDateFilter, lastPrintedDateFilter, productId, showAll).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
        End If
    End Function
End Class
