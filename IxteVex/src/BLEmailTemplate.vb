Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports TaskManager.DataContext.Entities.CH
Imports TaskManager
Imports TaskManager.TechnicalInput
Imports WELMERIA.Utilities

''' <summary>
''' Business object for an email template, exposed as a data contract; its db properties carry one
''' row of PI_EmailTemplates, with some values taken from the joined PI_MailTypes row and related
''' tables.
''' </summary>
<DataContract()>
Public Class BLEmailTemplate
    Inherits BaseBusiness

    ''' <summary>
    ''' Holds the static flag as text; dbIsStatic turns it into a Boolean on read and back into text
    ''' on write.
    ''' </summary>
    Private _dbIsStatic As String

    <DataMember()>
    Public Property dbEmailTemplateId As Integer
    <DataMember()>
    Public Property dbNotificationType As String
    <DataMember()>
    Public Property dbLanguageCode As String
    <DataMember()>
    Public Property dbDescription As String
    <DataMember()>
    Public Property dbMailMessage As String
    <DataMember()>
    Public Property dbMailSubject As String
    <DataMember()>
    Public Property dbCode As String
    <DataMember()>
    Public Property dbPIServiceTypeId_PI_TblMasterServiceType As Nullable(Of Integer)
    <DataMember()>
    Public Property dbServiceTypeId_DormeVelMastserviceType As Nullable(Of Integer)
    <DataMember()>
    Public Property dbProductName As String
    <DataMember()>
    Public Property dbIsStatic As Boolean
        Get
            ' A template whose flag was never assigned reads as False, so callers cannot tell "not
            ' static" from "unknown". CStr of a Boolean gives "True" or "False", which CBool
            ' parses back.
            Return _dbIsStatic IsNot Nothing AndAlso CBool(_dbIsStatic)
        End Get
        Set(ByVal value As Boolean)
            _dbIsStatic = CStr(value)
        End Set
    End Property
    <DataMember()>
    Public Property dbID_PI_MailType As Nullable(Of Integer)
    <DataMember()>
    Public Property dbCheckList As String
    <DataMember()>
    Public Property dbFileAttachment As Nullable(Of Boolean)
    ''' <summary>
    ''' get the EmailTemplate with given languagecode and Code(Description)
    ''' </summary>
    Public Function GetEmailTemplate(ByVal LanguageCode As String, ByVal Description As String) As Data.PI_EmailTemplate

        ' Overload keyed by language and description; it hands back the data-layer entity
        ' unchanged rather than a BLEmailTemplate.
        Return Data.DLEmailTemplate.GetEmailTemplate(LanguageCode, Description)
    End Function

    ''' <summary>
    ''' This is an inner join, so a template whose ID_PI_MailType matches no mail type is left out.
    ''' Unlike GetData, it fills neither dbIsStatic nor dbID_PI_MailType, so those keep their
    ''' defaults in every item returned.
    ''' </summary>
    Public Function GetAllEmailTemplate() As List(Of BLEmailTemplate)
        Dim _dclinq As New Data.BrareVio
        Dim result = From a In _dclinq.PI_EmailTemplates Join b In _dclinq.PI_MailTypes
                     On b.ID Equals a.ID_PI_MailType
                     Select New BLEmailTemplate With
                   {
                        .dbEmailTemplateId = a.ID,
                         .dbLanguageCode = a.LanguageCode,
                         .dbDescription = a.Description,
                         .dbMailMessage = a.MAIL_MESSAGE,
                         .dbMailSubject = a.MAIL_SUBJECT,
                         .dbPIServiceTypeId_PI_TblMasterServiceType = a.PIServiceTypeId_PI_TblMasterServiceType,
                         .dbServiceTypeId_DormeVelMastserviceType = a.ServiceTypeId_DormeVelMastserviceType,
                         .dbProductName = a.PI_TblMasterServiceType.ProductCode,
                         .dbCheckList = a.DormeVelMastserviceType.ServiceType,
                         .dbNotificationType = a.NotificationType,
                         .dbFileAttachment = a.FileAttachment,
                         .dbCode = b.EmailTemplateCode
                   }
        Return result.ToList
    End Function

    ''' <summary>
    ''' pageIndex is zero-based. The query from GetData is composed with Where, Skip and Take, so
    ''' filtering and paging run in the query provider and not in memory. recordCount is set ByRef
    ''' to the total before paging, so the caller can size its pager.
    ''' </summary>
    Public Function GetPagingEmailTemplate(ByVal technicianID As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal isStatic As Boolean) As List(Of BLEmailTemplate)

        recordCount = (From x In GetData() Where x.dbIsStatic = isStatic).Count
        Dim result As List(Of BLEmailTemplate)
        Dim Data = (From x In GetData() Where x.dbIsStatic = isStatic)
        ' For example, pageIndex 2 and pageSize 10 give SkipResult 20, which returns rows 21 to
        ' 30.
        Dim SkipResult = pageIndex * pageSize
        ' In Visual Basic, a Nothing string compares equal to String.Empty, so passing Nothing
        ' also takes the unfiltered branch.
        If filterCondition = String.Empty Then
            result = (From x In Data).Skip(SkipResult).Take(pageSize).ToList()
            ' recordCount is set again here and in the filtered branch, so the caller receives the
            ' count after the filter but before paging.
            recordCount = Data.Count
        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression over BLEmailTemplate's
            ' properties, such as dbLanguageCode == "en". Text that does not parse throws here,
            ' before any rows are read.
            result = (From x In Data).Where(filterCondition).Skip(SkipResult).Take(pageSize).ToList()

            recordCount = (From x In Data).Where(filterCondition).Count
        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns a query that has not run yet, so each caller's Where, Count or Skip is added to it
    ''' before it runs. Each call creates its own BrareVio. It maps the same columns as
    ''' GetAllEmailTemplate plus dbIsStatic from the mail type, but it does not fill
    ''' dbID_PI_MailType.
    ''' </summary>
    Private Function GetData() As IQueryable(Of BLEmailTemplate)
        Dim _dclinq As New Data.BrareVio
        Dim result = From a In _dclinq.PI_EmailTemplates Join b In _dclinq.PI_MailTypes
                     On b.ID Equals a.ID_PI_MailType
                     Select New BLEmailTemplate With
                   {
                        .dbEmailTemplateId = a.ID,
                        .dbIsStatic = b.IsStatic,
                         .dbLanguageCode = a.LanguageCode,
                         .dbDescription = a.Description,
                         .dbMailMessage = a.MAIL_MESSAGE,
                         .dbMailSubject = a.MAIL_SUBJECT,
                         .dbPIServiceTypeId_PI_TblMasterServiceType = a.PIServiceTypeId_PI_TblMasterServiceType,
                         .dbServiceTypeId_DormeVelMastserviceType = a.ServiceTypeId_DormeVelMastserviceType,
                         .dbProductName = a.PI_TblMasterServiceType.ProductCode,
                         .dbCheckList = a.DormeVelMastserviceType.ServiceType,
                         .dbNotificationType = a.NotificationType,
                         .dbFileAttachment = a.FileAttachment,
                         .dbCode = b.EmailTemplateCode
                   }
        Return result
    End Function

    Public Function GetEmailTemplateById(ByVal pTemplateId As Integer) As BLEmailTemplate
        Dim _dclinq As New Data.BrareVio
        ' FirstOrDefault returns Nothing when no joined row has that ID.
        Return (From a In GetData() Where a.dbEmailTemplateId = pTemplateId Select a).FirstOrDefault
    End Function
    Public Function DeleteEmailTemplate(ByVal EquipmentId As Long) As String
        ' Passes the key straight to the data layer and returns whatever status string that layer
        ' produces.
        Return Data.DLEmailTemplate.DeleteEmailTemplate(EquipmentId)
    End Function
    'Function to insert the Selected EmailTemplate id and Emailtemplate 
    Public Function Insert_EmailTemplate(ByVal pEmailTemplate As BLEmailTemplate) As Long

        Dim _dlEntity As New Data.PI_EmailTemplate
        ' MapToLinqEntity copies the business object's values onto the new entity before the data
        ' layer inserts it.
        MapToLinqEntity(pEmailTemplate, _dlEntity)

        Return Data.DLEmailTemplate.InsertEmailTemplate(_dlEntity)

    End Function

    'Function to update the Selected EmailTemplate 
    Public Function Update_EmailTemplate(ByVal pEmailTemplate As BLEmailTemplate) As Long
        ' Builds the entity by hand from the business object, then inserts or updates it depending
        ' on the key. For example, dbEmailTemplateId 0 goes to InsertEmailTemplate, while 42 goes
        ' to UpdateEmailTemplate for row 42. dbID_PI_MailType must be set by the caller, because
        ' GetData and GetAllEmailTemplate leave it empty; GetEmailTypeID can supply it from a
        ' code.
        Dim result As Long

        Dim _dlEmailTemplate As New Data.PI_EmailTemplate
        _dlEmailTemplate.ID = pEmailTemplate.dbEmailTemplateId
        _dlEmailTemplate.ID_PI_MailType = pEmailTemplate.dbID_PI_MailType
        _dlEmailTemplate.Description = pEmailTemplate.dbDescription
        _dlEmailTemplate.LanguageCode = pEmailTemplate.dbLanguageCode
        _dlEmailTemplate.MAIL_MESSAGE = pEmailTemplate.dbMailMessage
        _dlEmailTemplate.MAIL_SUBJECT = pEmailTemplate.dbMailSubject
        _dlEmailTemplate.PIServiceTypeId_PI_TblMasterServiceType = pEmailTemplate.dbPIServiceTypeId_PI_TblMasterServiceType
        _dlEmailTemplate.ServiceTypeId_DormeVelMastserviceType = pEmailTemplate.dbServiceTypeId_DormeVelMastserviceType
        _dlEmailTemplate.FileAttachment = pEmailTemplate.dbFileAttachment
        _dlEmailTemplate.NotificationType = pEmailTemplate.dbNotificationType
        ' Every save stamps the row with the client ID that BLClients reports at that moment.
        _dlEmailTemplate.ClientID = New BLClients().GetClientID

        If (pEmailTemplate.dbEmailTemplateId = 0) Then
            result = Data.DLEmailTemplate.InsertEmailTemplate(_dlEmailTemplate)
        Else
            result = Data.DLEmailTemplate.UpdateEmailTemplate(_dlEmailTemplate)
        End If

        Return result

    End Function
    Public Function GetEmailTypeID(ByVal code As String) As Integer
        Dim _dclinq As New Data.BrareVio
        ' Selects an Integer, so when no mail type has this code the result is 0, not Nothing.
        Return (From a In _dclinq.PI_MailTypes Where a.EmailTemplateCode = code Select a.ID).FirstOrDefault
    End Function
    ''' <summary>
    ''' Returns True when no other template uses the same mail-type code in the same product and
    ''' checklist scope, and False when one does. TempateId 0 means a new template; any other value
    ''' excludes that template's own row from the count. Scope matches exactly: with both IDs, the
    ''' same pair; with only a product, that product and no checklist; otherwise, no product and no
    ''' checklist.
    ''' </summary>
    Public Function CheckDuplicationEmailTemplate(ByVal TempateId As Integer, ByVal code As String, ByVal productId As Nullable(Of Integer), ByVal checkListId As Nullable(Of Integer)) As Boolean
        Try
            Dim count As Nullable(Of Integer)
            Dim dbLinqAccessOrgGroup As New Data.BrareVio
            If TempateId = 0 Then

                ' Only the new-template branch also requires a non-Nothing code for the full-scope
                ' match. A checklist given without a product falls through to the last case in
                ' both branches.
                If code IsNot Nothing AndAlso productId.HasValue AndAlso checkListId.HasValue Then
                    count = (From a In dbLinqAccessOrgGroup.PI_EmailTemplates Join b In dbLinqAccessOrgGroup.PI_MailTypes
                                     On b.ID Equals a.ID_PI_MailType
                                     Where a.PIServiceTypeId_PI_TblMasterServiceType = productId _
                             AndAlso a.ServiceTypeId_DormeVelMastserviceType = checkListId _
                             AndAlso b.EmailTemplateCode = code).Count
                ElseIf productId.HasValue Then
                    count = (From a In dbLinqAccessOrgGroup.PI_EmailTemplates Join b In dbLinqAccessOrgGroup.PI_MailTypes
                                      On b.ID Equals a.ID_PI_MailType
                                      Where a.PIServiceTypeId_PI_TblMasterServiceType = productId _
                             AndAlso b.EmailTemplateCode = code _
                             AndAlso Not a.ServiceTypeId_DormeVelMastserviceType.HasValue).Count
                Else
                    count = (From a In dbLinqAccessOrgGroup.PI_EmailTemplates Join b In dbLinqAccessOrgGroup.PI_MailTypes
                                      On b.ID Equals a.ID_PI_MailType
                                      Where b.EmailTemplateCode = code _
                                           AndAlso Not a.PIServiceTypeId_PI_TblMasterServiceType.HasValue _
                                           AndAlso Not a.ServiceTypeId_DormeVelMastserviceType.HasValue).Count
                End If
            Else
                If productId.HasValue AndAlso checkListId.HasValue Then
                    count = (From a In dbLinqAccessOrgGroup.PI_EmailTemplates Join b In dbLinqAccessOrgGroup.PI_MailTypes
                                      On b.ID Equals a.ID_PI_MailType
                                      Where a.PIServiceTypeId_PI_TblMasterServiceType = productId _
                            And a.ServiceTypeId_DormeVelMastserviceType = checkListId _
                            And b.EmailTemplateCode = code _
                            And a.ID <> TempateId).Count
                ElseIf productId.HasValue Then
                    count = (From a In dbLinqAccessOrgGroup.PI_EmailTemplates Join b In dbLinqAccessOrgGroup.PI_MailTypes
                                      On b.ID Equals a.ID_PI_MailType
                                      Where a.PIServiceTypeId_PI_TblMasterServiceType = productId _
                            And b.EmailTemplateCode = code _
                            And a.ID <> TempateId _
                            And (Not a.ServiceTypeId_DormeVelMastserviceType.HasValue)).Count
                Else
                    count = (From a In dbLinqAccessOrgGroup.PI_EmailTemplates Join b In dbLinqAccessOrgGroup.PI_MailTypes
                                      On b.ID Equals a.ID_PI_MailType
                                      Where b.EmailTemplateCode = code _
                            And a.ID <> TempateId _
                            And (Not a.PIServiceTypeId_PI_TblMasterServiceType.HasValue) _
                            And (Not a.ServiceTypeId_DormeVelMastserviceType.HasValue)).Count

                End If

            End If


            ' count is Nullable, so If(count, 0) treats Nothing as zero. For example, one clashing
            ' row gives 1, and the method returns False.
            If If(count, 0) = 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLEmailTemplate Class in CheckDuplicationDefaultClientReportsConfig() " & ex.Message, "")
            ' A bare Throw rethrows the same exception with its stack trace kept, after the
            ' message has been logged.
            Throw
        End Try
    End Function
   
    ''' <summary>
    ''' Returns the email template for given product, checklist and email code.
    ''' Falls back to the template without checklist, then to the template without product and checklist.
    ''' </summary>
    Function GetEmailTemplate(ByVal productID As Integer, ByVal checklistID As Integer, ByVal email_TemplateCode As String) As BLEmailTemplate
        ' Tries three lookups from most to least specific and stops at the first hit. For example,
        ' product 5, checklist 7 and code X try (5, 7, X), then (5, no checklist, X), then (no
        ' product, no checklist, X). The initial New object is replaced by the first query's
        ' result, so Nothing can come back.
        Dim templateObject As New BLEmailTemplate
        Using _dclinq As New Data.BrareVio
            templateObject = (From ET In _dclinq.PI_EmailTemplates Join MT In _dclinq.PI_MailTypes
                                     On MT.ID Equals ET.ID_PI_MailType
                                     Where ET.PIServiceTypeId_PI_TblMasterServiceType = productID _
                            AndAlso ET.ServiceTypeId_DormeVelMastserviceType = checklistID _
                            AndAlso MT.EmailTemplateCode = email_TemplateCode Select
                                 ' Only the template ID and mail-type ID are filled. Callers
                                 ' needing the subject or message can load them with
                                 ' GetEmailTemplateById.
                                 New BLEmailTemplate With
                                     {
                                         .dbEmailTemplateId = ET.ID,
                                         .dbID_PI_MailType = ET.ID_PI_MailType
                                        }).FirstOrDefault

            ' Second level: a template for this product and code with no checklist.
            If templateObject Is Nothing Then
                Dim result = (From ET In _dclinq.PI_EmailTemplates Join MT In _dclinq.PI_MailTypes
                                     On MT.ID Equals ET.ID_PI_MailType
                                     Where ET.PIServiceTypeId_PI_TblMasterServiceType = productID _
                                      AndAlso ET.ServiceTypeId_DormeVelMastserviceType Is Nothing _
                            AndAlso MT.EmailTemplateCode = email_TemplateCode Select
                                 New BLEmailTemplate With
                                     {
                                         .dbEmailTemplateId = ET.ID,
                                         .dbID_PI_MailType = ET.ID_PI_MailType
                                        }).FirstOrDefault
                templateObject = result
            End If

            ' Third level: a template for this code alone, with neither product nor checklist set.
            If templateObject Is Nothing Then
                Dim result = (From ET In _dclinq.PI_EmailTemplates Join MT In _dclinq.PI_MailTypes
                                     On MT.ID Equals ET.ID_PI_MailType
                                     Where (ET.PIServiceTypeId_PI_TblMasterServiceType Is Nothing) _
                                      AndAlso ET.ServiceTypeId_DormeVelMastserviceType Is Nothing _
                            AndAlso MT.EmailTemplateCode = email_TemplateCode Select
                                 New BLEmailTemplate With
                                     {
                                         .dbEmailTemplateId = ET.ID,
                                         .dbID_PI_MailType = ET.ID_PI_MailType
                                        }).FirstOrDefault
                templateObject = result
            End If
            ' No level matched, so a trace entry names the missing code, and Nothing is returned
            ' to the caller.
            If templateObject Is Nothing Then
                Logger.TraceLog("Email template not configured for the email Code: " & email_TemplateCode, "GetEmailTemplate")
            End If

            ' Returning inside the Using still disposes the context; the result was already
            ' materialised by FirstOrDefault.
            Return templateObject
        End Using

    End Function
End Class
