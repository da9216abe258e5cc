' Holds one report template version record, serializable through DataContract, and offers shared
' methods that call DLRelatorioTemplateVersion and map its rows into this class or into LookupData
' pairs. Inserts and updates first copy the business object into a new
' DormeVelRelatorioTemplateVersion through MapToLinqEntity, then hand it to the data layer. The
' instance methods open their own BrareVio context to stamp mail-sent dates on PI_ReportGeneration
' rows and to count notification templates. Unset integer and date fields hold their type's
' MaxValue rather than zero.
Imports BralaVex
Imports System.Runtime.Serialization


<DataContract()>
Public Class BLRelatorioTemplateVersion
    Inherits BaseBusiness

#Region "Properties"

    ''' <summary>
    ''' Starts at Integer.MaxValue, not 0, until a caller or a mapping query assigns it; the
    ''' template id and modifier id below follow the same rule.
    ''' </summary>
    Private _dbRelatorioTemplateVersionId As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbRelatorioTemplateVersionId() As Integer
        Get
            Return _dbRelatorioTemplateVersionId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioTemplateVersionId = value
        End Set
    End Property

    Private _dbRelatorioTemplateId As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbRelatorioTemplateId() As Integer
        Get
            Return _dbRelatorioTemplateId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioTemplateId = value
        End Set
    End Property


    Private _dbDocumentTemplatePath As String
    <DataMember()>
    Public Property dbDocumentTemplatePath() As String
        Get
            Return _dbDocumentTemplatePath
        End Get
        Set(ByVal value As String)
            _dbDocumentTemplatePath = value
        End Set
    End Property


    Private _dbVersionId As String
    <DataMember()>
    Public Property dbVersionId() As String
        Get
            Return _dbVersionId
        End Get
        Set(ByVal value As String)
            _dbVersionId = value
        End Set
    End Property


    Private _dbModifierUserId As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbModifierUserId() As Integer
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer)
            _dbModifierUserId = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to DateTime.MaxValue, so an object never filled from a row carries that date rather
    ''' than the current time.
    ''' </summary>
    Private _dbModifiedDate As DateTime = DateTime.MaxValue
    <DataMember()>
    Public Property dbModifiedDate() As DateTime
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime)
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, and none of the mapping queries in this class set it, so objects they return leave
    ''' it as Nothing.
    ''' </summary>
    Private _dbMailSentDate As Nullable(Of DateTime)
    <DataMember()>
    Public Property dbMailSentDate() As Nullable(Of DateTime)
        Get
            Return _dbMailSentDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbMailSentDate = value
        End Set
    End Property




#End Region

#Region "Methods"

    ''' <summary>
    ''' Projects each data-layer row into a new business object; dbMailSentDate is not copied. An
    ''' empty result gives an empty list, not Nothing.
    ''' </summary>
    Public Shared Function GetRelatorioTemplateVersion(ByVal RelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
        Dim results = DLRelatorioTemplateVersion.GetRelatorioTemplateVersion(RelatorioTemplateId)

        Dim mappedResults = From a In results
                            Select New BLRelatorioTemplateVersion With {
                                .dbRelatorioTemplateId = a.RelatorioTemplateId,
                                .dbRelatorioTemplateVersionId = a.RelatorioTemplateVersionId,
                                .dbDocumentTemplatePath = a.DocumentTemplatePath,
                                .dbVersionId = a.VersionId,
                                .dbModifierUserId = a.ModifierUserId,
                                .dbModifiedDate = a.ModifiedDate
                            }

        Return mappedResults.ToList()
    End Function

    ''' <summary>
    ''' Builds a fresh data-layer entity, fills it from the business object, and returns whatever
    ''' Long the data layer's insert reports.
    ''' </summary>
    Public Shared Function InsertRelatorioTemplateVersion(ByVal entity As BLRelatorioTemplateVersion) As Long
        Dim dalEntity = New DormeVelRelatorioTemplateVersion()

        MapToLinqEntity(entity, dalEntity)

        Return DLRelatorioTemplateVersion.InsertRelatorioTemplateVersion(dalEntity)
    End Function


    ''' <summary>
    ''' The version id to update is passed separately from the entity, so the entity's own
    ''' dbRelatorioTemplateVersionId is not the only key the data layer receives.
    ''' </summary>
    Public Shared Function UpdateRelatorioMainTemplateVersion(ByVal entity As BLRelatorioTemplateVersion, ByVal pTemplateVersionId As Integer) As Long
        Dim dalEntity = New DormeVelRelatorioTemplateVersion()

        MapToLinqEntity(entity, dalEntity)

        Return DLRelatorioTemplateVersion.UpdateRelatorioMainTemplateVersion(dalEntity, pTemplateVersionId)
    End Function


    ''' <summary>
    ''' Only version id, path and version row id are copied, so dbRelatorioTemplateId and
    ''' dbModifierUserId stay Integer.MaxValue and dbModifiedDate stays DateTime.MaxValue on these
    ''' results.
    ''' </summary>
    Public Shared Function GetMainVersionids(ByVal pRelatorioTemplateId As Integer) As List(Of BLRelatorioTemplateVersion)
        Return (From a In DLRelatorioTemplateVersion.GetMainVersionids(pRelatorioTemplateId)
                Select New BLRelatorioTemplateVersion() With {
                    .dbVersionId = a.VersionId,
                    .dbDocumentTemplatePath = a.DocumentTemplatePath,
                    .dbRelatorioTemplateVersionId = a.RelatorioTemplateVersionId}).ToList()
    End Function

    Public Shared Function GetMainTemplateMaximum() As Integer
        Return DLRelatorioTemplateVersion.GetMainTemplateMaximum()
    End Function

    Public Shared Function GetMainTemplateVersionId(ByVal MainTemplateId As Integer) As Integer
        Return DLRelatorioTemplateVersion.GetMainTemplateVersionId(MainTemplateId)
    End Function

    Public Shared Function GetDocumentMainVersion(ByVal pRelatorioTemplateVersionId As Integer) As String
        Dim path As String = String.Empty
        ' FirstOrDefault overwrites the String.Empty start value, so a version with no row returns
        ' Nothing rather than an empty string.
        path = (From a In DLRelatorioTemplateVersion.GetDocumentMainVersion(pRelatorioTemplateVersionId)
                Select a.DocumentTemplatePath).FirstOrDefault()

        Return path
    End Function

    ''' <summary>
    ''' Runs the same data-layer query as GetRelatorioTemplateVersion but keeps only the row id and
    ''' version label as an ID and Description pair for lookup lists.
    ''' </summary>
    Public Function GetTemplateVersions(ByVal reportTemplateId As Integer) As List(Of LookupData)
        Dim results = DLRelatorioTemplateVersion.GetRelatorioTemplateVersion(reportTemplateId)

        Dim mappedResults = From TV In results
                             Select New LookupData With {
                                 .ID = TV.RelatorioTemplateVersionId,
                                 .Description = TV.VersionId}

        Return mappedResults.ToList()
    End Function

    ''' <summary>
    ''' Marks the project's newest default report as mailed, but only while the project has no
    ''' ClosedDate. Returns True only after a change was submitted.
    ''' </summary>
    Public Function UpdateProjectReportMailSentDate(ByVal loginUserId As Integer, ByVal projectId As Integer) As Boolean

        Try
            Dim dataContext = New BrareVio()
            Dim reportSource = New PI_ReportGeneration()
            ' If no project row matches, FirstOrDefault yields an empty Nullable, so a missing
            ' project is treated the same as an open one.
            Dim projectSubmittedDate As Nullable(Of DateTime) = (From PB In dataContext.DormeVelProjectBasics
                                                               Where (PB.ProjectId = projectId)
                                                               Select PB.ClosedDate).FirstOrDefault()

            'If empty then only update MailSentDate 
            If Not projectSubmittedDate.HasValue Then

                ' Picks the default report with the highest ID; any older default reports for the
                ' project are left untouched.
                reportSource = (From RPT In dataContext.PI_ReportGenerations
                                Where (RPT.IsDefault = True) AndAlso (RPT.ProjectId_DormeVelProjectBasics = projectId)
                                Order By RPT.ID Descending).FirstOrDefault()

                If reportSource IsNot Nothing Then
                    ' Clearing IsDefault means a second call for the same project targets the
                    ' next-highest default report or, if none remains, returns False.
                    reportSource.IsDefault = False
                    reportSource.ModifierUserId = loginUserId
                    reportSource.ModifiedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
                    reportSource.MailSentDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)

                    ' SubmitChanges writes the tracked row through the same context that loaded
                    ' it; nothing is saved before this point.
                    dataContext.SubmitChanges()
                    Return True
                End If

            End If

            ' Reached when the project has a ClosedDate or has no default report.
            Return False
        Catch ex As Exception
            ' Any exception, including a failed submit, is reported as False, the same value as
            ' "nothing to update".
            Return False
        End Try

    End Function


    Public Function UpdateMailSentDate(ByVal pRptId As Integer) As Boolean

        Try
            Dim dataContext = New BrareVio()

            Dim reportSource = (From RPT In dataContext.PI_ReportGenerations
                                Where (RPT.ID = pRptId)
                                Order By RPT.ID Descending).FirstOrDefault()

            If reportSource IsNot Nothing Then
                ' Builds a new, untracked copy of the loaded row and hands it to
                ' DLGerarRelatorio.UpdateEmailSent instead of submitting through this context;
                ' fields not copied here, such as ModifierUserId, keep the defaults of a new
                ' PI_ReportGeneration.
                Dim reportToUpdate = New PI_ReportGeneration()
                reportToUpdate.ID = reportSource.ID
                reportToUpdate.ID_PI_ChecklistExecution = reportSource.ID_PI_ChecklistExecution
                reportToUpdate.RelatorioTemplateId_DormeVelRelatorioTemplate = reportSource.RelatorioTemplateId_DormeVelRelatorioTemplate
                reportToUpdate.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = reportSource.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion
                reportToUpdate.ModifiedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
                reportToUpdate.ReportFile = reportSource.ReportFile
                reportToUpdate.ReportNumber = reportSource.ReportNumber
                reportToUpdate.ReportDescription = reportSource.ReportDescription
                ' IsDefault is carried over unchanged, unlike UpdateProjectReportMailSentDate,
                ' which clears it.
                reportToUpdate.IsDefault = reportSource.IsDefault
                reportToUpdate.MailSentDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
                reportToUpdate.FileID = reportSource.FileID

                DLGerarRelatorio.UpdateEmailSent(reportToUpdate)
                Return True
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' function used to check whether a notification template already exists
    ''' </summary>
    Public Function GetDuplicateNotifciation(ByVal TemplateId As Long) As Boolean
        Dim retValue As Boolean = False
        Dim cnt As Integer = 0
        Dim db As New BrareVio()


        ' TemplateId 0 counts every notification template (TemplateType "N"); any other value
        ' excludes that template, so a template being edited does not count against itself.
        If (TemplateId = 0) Then
            cnt = (From a In db.DormeVelRelatorioTemplates
                  Where a.TemplateType = "N"
                  Select a).Count()
        Else
            cnt = (From a In db.DormeVelRelatorioTemplates
                  Where a.TemplateType = "N" AndAlso a.RelatorioTemplateId <> TemplateId
                  Select a).Count()
        End If


        ' True means no other notification template exists. Example: with one "N" template whose
        ' id is 5, passing 5 gives cnt 0 and True, while passing 0 gives cnt 1 and False.
        If (cnt = 0) Then
            retValue = True
        Else
            retValue = False
        End If

        Return retValue
    End Function

#End Region


End Class
