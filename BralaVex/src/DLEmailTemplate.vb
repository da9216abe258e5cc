''' <summary>
''' Reads, inserts, updates and deletes e-mail templates. Lookups build on the inherited
''' DataContext: GetData orders by ID, and GetEmailTemplateExecution filters that ordered query.
''' Inserts and updates submit through new BrareVio contexts, and UpdateEmailTemplate relies on
''' GetEmailTemplateExecution to fetch the stored row that serves as the original for its attach.
''' </summary>
Public Class DLEmailTemplate
    Inherits BaseData

#Region "Common Method "
    Public Shared Function GetEmailTemplate(LanguageCode As String, Description As String) As PI_EmailTemplate

        ' Both the language code and the description must match. The first such template is
        ' returned, or Nothing if none matches.
        Return BaseData.DataContext.PI_EmailTemplates.Where(Function(a) a.LanguageCode = LanguageCode And a.Description = Description).Select(Function(a) a).FirstOrDefault()

    End Function

    Public Shared Function GetAllEmailTemplate() As IQueryable(Of PI_EmailTemplate)
        Return (From a In DataContext.PI_EmailTemplates Select a)
    End Function

    Public Shared Function GetData() As IQueryable(Of PI_EmailTemplate)
        ' Unlike GetAllEmailTemplate, this query is ordered by ID, so the result of
        ' GetEmailTemplateExecution keeps that order.
        Return (From a In DataContext.PI_EmailTemplates Select a Order By a.ID)
    End Function

    Public Shared Function DeleteEmailTemplate(ByVal EmailTemplateId As Long) As String
        Try
            Dim DataContext As BrareVio = BaseData.DataContext
            Dim RelationshipBlockResult = DataContext.PI_EmailTemplates.Where(Function(a) a.ID = EmailTemplateId).Select(Function(a) a).FirstOrDefault
            DataContext.PI_EmailTemplates.DeleteOnSubmit(RelationshipBlockResult)
            DataContext.SubmitChanges()
            Return CStr(RelationshipBlockResult.ID)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    Public Shared Function InsertEmailTemplate(ByVal p_EmailTemplate As PI_EmailTemplate) As Int64

        Dim _DataContext As New BrareVio
        _DataContext.PI_EmailTemplates.InsertOnSubmit(p_EmailTemplate)
        _DataContext.SubmitChanges()

        Return p_EmailTemplate.ID

    End Function

    ''' <summary>
    ''' The stored row is fetched through the shared context and passed to Attach as the original,
    ''' so SubmitChanges on the new context updates only the changed columns.
    ''' </summary>
    Public Shared Function UpdateEmailTemplate(ByVal p_EmailTemplate As PI_EmailTemplate) As Int64

        Dim cdDataContext As New BrareVio
        Dim cdEmailTemplate As PI_EmailTemplate = (GetEmailTemplateExecution(p_EmailTemplate.ID).FirstOrDefault())

        cdDataContext.PI_EmailTemplates.Attach(p_EmailTemplate, cdEmailTemplate)
        cdDataContext.SubmitChanges()

        Return p_EmailTemplate.ID
    End Function

    Public Shared Function GetEmailTemplateExecution(ByVal pEmailTemplateId As Int64) As IQueryable(Of PI_EmailTemplate)
        Dim _DataContext As New BrareVio
        Return GetData().Where(Function(a) a.ID = pEmailTemplateId)
    End Function

#End Region

End Class
