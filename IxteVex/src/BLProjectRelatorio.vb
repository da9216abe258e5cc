Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports System.Data.Objects.SqlClient
Imports System.Runtime.Serialization
Imports System.Web
Imports Ionic.Zip

''' <summary>
''' Business-layer record for a project report and its related display data. The shared methods
''' below read rows from DLProjectRelatorio and project them into instances of this class, filling
''' only the properties each query needs. The save methods map instances back to
''' DormeVelProjectRelatorio entities. The DataContract serializer writes only the members marked
''' DataMember.
''' </summary>
<Serializable>
<DataContract()>
Public Class BLProjectRelatorio
    Inherits BaseBusiness

    ''' <summary>
    ''' Key of the report row. InsertAllProjectRelatorio treats 0 or Int32.MaxValue as "not yet
    ''' saved", so new records must carry one of those values here.
    ''' </summary>
    <DataMember()>
    Public Property dbProjectRelatorioId As Int32

    <DataMember()>
    Public Property dbProjectId As Int32

    ''' <summary>
    ''' Nullable ids and dates start with a value of MaxValue, not Nothing. An instance whose caller
    ''' never sets them passes MaxValue, not a null, into the entity built by the insert and update
    ''' mappings.
    ''' </summary>
    <DataMember()>
    Public Property dbProjectObjectId As New Int32?(Int32.MaxValue)

    <DataMember()>
    Public Property dbProjectServiceId As New Int32?(Int32.MaxValue)

    <DataMember()>
    Public Property dbReportName As String

    <DataMember()>
    Public Property dbIsLastSubmittingUser As Boolean

    <DataMember()>
    Public Property dbFuncionarioId As New Int32?(Int32.MaxValue)

    ''' <summary>
    ''' Non-nullable fields default to MaxValue as an unset marker. A query that does not fill a
    ''' field leaves the marker in place, so readers must not take MaxValue as real data.
    ''' </summary>
    <DataMember()>
    Public Property dbMainReportcarga As Decimal = Decimal.MaxValue

    <DataMember()>
    Public Property dbTemplateId As Int32 = Int32.MaxValue

    <DataMember()>
    Public Property dbGeneratedReportPath As String

    <DataMember()>
    Public Property dbDeadlineDate As DateTime = DateTime.MaxValue

    <DataMember()>
    Public Property dbReportStatusId As Int32 = Int32.MaxValue

    <DataMember()>
    Public Property dbIsLocked As Boolean

    ''' <summary>
    ''' Filled only by GetProjectRelatorioViewAsLevel, from the Level column of that data-layer
    ''' result.
    ''' </summary>
    <DataMember()>
    Public Property dbLevel As String

    ''' <summary>
    ''' The template item fields below are filled only by GetTemplateMappingItemforRelatorio. In
    ''' those instances the report fields keep their defaults.
    ''' </summary>
    <DataMember()>
    Public Property dbTemplateItemId As Int32

    <DataMember()>
    Public Property dbTemplateMapId As Int32

    <DataMember()>
    Public Property dbControlName As String

    <DataMember()>
    Public Property dbControlType As String

    <DataMember()>
    Public Property dbViewName As String

    <DataMember()>
    Public Property dbFieldName As String

    <DataMember()>
    Public Property dbFreeText As String

    ''' <summary>
    ''' Receives the RelatorioTemplate column from the view-as-level query and from the custom
    ''' report projection.
    ''' </summary>
    <DataMember()>
    Public Property dbTemplatName As String

    <DataMember()>
    Public Property dbProjectName As String

    ''' <summary>
    ''' Holds the EmployeeName reached through the employee relation, in both the status query and
    ''' the approval query.
    ''' </summary>
    <DataMember()>
    Public Property dbTechinicoName As String

    <DataMember()>
    Public Property dbReportStatusName As String

    <DataMember()>
    Public Property dbCreatorUserId As New Int32?(Int32.MaxValue)

    <DataMember()>
    Public Property dbCreationDate As New DateTime?(DateTime.MaxValue)

    <DataMember()>
    Public Property dbModifierUserId As New Int32?(Int32.MaxValue)

    <DataMember()>
    Public Property dbModifiedDate As New DateTime?(DateTime.MaxValue)

    <DataMember()>
    Public Property dbActualdeleveryDate As New DateTime?(DateTime.MaxValue)

    <DataMember()>
    Public Property dbDeleveryDatetoCustomer As New DateTime?(DateTime.MaxValue)

    <DataMember()>
    Public Property dbApprovedDate As New DateTime?(DateTime.MaxValue)

    ''' <summary>
    ''' Copied as a string between layers without parsing in this class.
    ''' </summary>
    <DataMember()>
    Public Property dbReportServiceIds As String

    <DataMember()>
    Public Property dbRelatorioTemplateVersionId As New Int32?(Int32.MaxValue)

    ''' <summary>
    ''' Copies the stored report columns for the given id into business objects. The approval
    ''' variant further down reads the same data-layer call but takes related names instead of audit
    ''' fields.
    ''' </summary>
    Public Shared Function GetRelatorioData(ByVal RelatorioId As Integer) As List(Of BLProjectRelatorio)
        Return (From a In DLProjectRelatorio.GetRelatorioData(RelatorioId)
                Select New BLProjectRelatorio With {.dbProjectId = a.ProjectId, _
                                                    .dbProjectRelatorioId = a.ProjectRelatorioId, _
                                                    .dbProjectObjectId = a.ProjectObjectId, _
                                                    .dbProjectServiceId = a.ProjectServiceId, _
                                                    .dbReportName = a.ReportName, _
                                                    .dbIsLastSubmittingUser = a.IsLastSubmittingUser, _
                                                    .dbFuncionarioId = a.FuncionarioId, _
                                                    .dbMainReportcarga = a.MainReportcarga, _
                                                    .dbTemplateId = a.TemplateId, _
                                                    .dbGeneratedReportPath = a.GeneratedReportPath, _
                                                    .dbDeadlineDate = a.DeadlineDate, _
                                                    .dbReportStatusId = a.ReportStatusId, _
                                                    .dbIsLocked = a.IsLocked, _
                                                    .dbCreatorUserId = a.CreatorUserId, _
                                                    .dbCreationDate = a.CreationDate, _
                                                    .dbModifierUserId = a.ModifierUserId, _
                                                    .dbModifiedDate = a.ModifiedDate, _
                                                    .dbActualdeleveryDate = a.ActualdeleveryDate, _
                                                    .dbDeleveryDatetoCustomer = a.DeleveryDatetoCustomer, _
                                                    .dbApprovedDate = a.ApprovedDate}).ToList
    End Function

    ''' <summary>
    ''' Reads the result of the data-layer call for the report id and maps it field for field,
    ''' including Level, template name, service ids and template version.
    ''' </summary>
    Public Shared Function GetProjectRelatorioViewAsLevel(ByVal ProjectId As Integer, ByVal ReportId As Integer) As List(Of BLProjectRelatorio)
        Return (From a In DLProjectRelatorio.GetProjectRelatorioViewAsLevel(ReportId)
                Select New BLProjectRelatorio With {.dbProjectId = a.ProjectId, _
                                                    .dbProjectRelatorioId = a.ProjectRelatorioId, _
                                                    .dbLevel = a.Level, _
                                                    .dbMainReportcarga = a.MainReportcarga, _
                                                    .dbReportName = a.ReportName, _
                                                    .dbFuncionarioId = a.FuncionarioId, _
                                                    .dbTemplateId = a.TemplateId, _
                                                    .dbReportStatusId = a.ReportStatusId, _
                                                    .dbGeneratedReportPath = a.GeneratedReportPath, _
                                                    .dbDeadlineDate = a.DeadlineDate, _
                                                    .dbIsLastSubmittingUser = a.IsLastSubmittingUser, _
                                                    .dbProjectObjectId = a.ProjectObjectId, _
                                                    .dbProjectServiceId = a.ProjectServiceId, _
                                                    .dbIsLocked = a.IsLocked, _
                                                    .dbTemplatName = a.RelatorioTemplate, _
                                                    .dbActualdeleveryDate = a.ActualdeleveryDate, _
                                                    .dbDeleveryDatetoCustomer = a.DeleveryDatetoCustomer, _
                                                    .dbReportServiceIds = a.ReportServiceIds, _
                                                    .dbApprovedDate = a.ApprovedDate, _
                                                    .dbRelatorioTemplateVersionId = a.RelatorioTemplateVersionId}).ToList
    End Function

    ''' <summary>
    ''' Converts only unsaved records to entities and hands them to the data layer in one call. A
    ''' record with id 5 is dropped from the batch; records with id 0 or Int32.MaxValue are kept.
    ''' The Long result is whatever DLProjectRelatorio.InsertAllProjectRelatorio returns.
    ''' </summary>
    Public Shared Function InsertAllProjectRelatorio(entity As List(Of BLProjectRelatorio)) As Long
        Dim RelatorioList As New List(Of DormeVelProjectRelatorio)
        ' ApprovedDate is not set in this mapping, so the entity keeps its own default for it,
        ' while the update mapping does copy it.
        RelatorioList = (From relatorio In entity
                         Where relatorio.dbProjectRelatorioId = 0 Or relatorio.dbProjectRelatorioId = 0 Or relatorio.dbProjectRelatorioId = Int32.MaxValue
                         Select New DormeVelProjectRelatorio With _
                                       {.ProjectRelatorioId = relatorio.dbProjectRelatorioId,
                                        .ProjectId = relatorio.dbProjectId, _
                                        .ProjectObjectId = relatorio.dbProjectObjectId, _
                                        .ProjectServiceId = relatorio.dbProjectServiceId, _
                                        .ReportName = relatorio.dbReportName, _
                                        .IsLastSubmittingUser = relatorio.dbIsLastSubmittingUser, _
                                        .FuncionarioId = relatorio.dbFuncionarioId, _
                                        .MainReportcarga = relatorio.dbMainReportcarga, _
                                        .TemplateId = relatorio.dbTemplateId, _
                                        .GeneratedReportPath = relatorio.dbGeneratedReportPath, _
                                        .DeadlineDate = relatorio.dbDeadlineDate, _
                                        .ReportStatusId = relatorio.dbReportStatusId, _
                                        .IsLocked = relatorio.dbIsLocked, _
                                        .CreatorUserId = relatorio.dbCreatorUserId, _
                                        .CreationDate = relatorio.dbCreationDate, _
                                        .ModifierUserId = relatorio.dbModifierUserId, _
                                        .ModifiedDate = relatorio.dbModifiedDate, _
                                        .DeleveryDatetoCustomer = relatorio.dbDeleveryDatetoCustomer, _
                                        .ActualdeleveryDate = relatorio.dbActualdeleveryDate, _
                                        .ReportServiceIds = relatorio.dbReportServiceIds, _
                                        .RelatorioTemplateVersionId = relatorio.dbRelatorioTemplateVersionId
                                        }).ToList()

        Return DLProjectRelatorio.InsertAllProjectRelatorio(RelatorioList)
    End Function

    ''' <summary>
    ''' Maps business objects to entities carrying their existing ids and passes the whole list to
    ''' the data layer. The returned string comes straight from
    ''' DLProjectRelatorio.UpdateAllProjectRelatorio.
    ''' </summary>
    Public Shared Function UpdateAllProjectRelatorio(entityRelatorio As List(Of BLProjectRelatorio)) As String
        Dim ReportList As New List(Of DormeVelProjectRelatorio)
        ' Every stored column in this mapping is overwritten from the business object. A field
        ' left at its MaxValue default is sent as MaxValue.
        ReportList = (From a In entityRelatorio
                         Where a.dbProjectRelatorioId <> 0 Or a.dbProjectRelatorioId <> 0 Or a.dbProjectRelatorioId <> Int32.MaxValue
                         Select New DormeVelProjectRelatorio With _
                         {.ProjectRelatorioId = a.dbProjectRelatorioId,
                     .ProjectId = a.dbProjectId, _
                     .ProjectObjectId = a.dbProjectObjectId, _
                     .ProjectServiceId = a.dbProjectServiceId, _
                     .ReportName = a.dbReportName, _
                     .IsLastSubmittingUser = a.dbIsLastSubmittingUser, _
                     .FuncionarioId = a.dbFuncionarioId, _
                     .MainReportcarga = a.dbMainReportcarga, _
                     .TemplateId = a.dbTemplateId, _
                     .GeneratedReportPath = a.dbGeneratedReportPath, _
                     .DeadlineDate = a.dbDeadlineDate, _
                     .ReportStatusId = a.dbReportStatusId, _
                     .IsLocked = a.dbIsLocked, _
                     .CreatorUserId = a.dbCreatorUserId, _
                     .CreationDate = a.dbCreationDate, _
                     .ModifierUserId = a.dbModifierUserId, _
                     .ModifiedDate = a.dbModifiedDate, _
                     .DeleveryDatetoCustomer = a.dbDeleveryDatetoCustomer, _
                     .ActualdeleveryDate = a.dbActualdeleveryDate,
                     .ApprovedDate = a.dbApprovedDate, _
                     .ReportServiceIds = a.dbReportServiceIds, _
                     .RelatorioTemplateVersionId = a.dbRelatorioTemplateVersionId
                         }).ToList()

        Return DLProjectRelatorio.UpdateAllProjectRelatorio(ReportList)
    End Function

    ''' <summary>
    ''' Passes the list of report ids straight through. The meaning of the returned string is
    ''' defined by the data layer.
    ''' </summary>
    Public Shared Function DeleteAllProjectRelatorio(ProjectRelatorioId As List(Of Integer)) As String
        Return DLProjectRelatorio.DeleteAllProjectRelatorio(ProjectRelatorioId)
    End Function

    ''' <summary>
    ''' Returns how many records the data-layer duplicate check matched for this project and name,
    ''' given the current report id and the id list. Zero means the query found no match.
    ''' </summary>
    Public Shared Function CheckDuplicationForProjectReportName(ByVal pProjectid As Integer, ByVal pReportName As String, ByVal pProjectRelatorioId As Integer, ByVal pRelatorioIdList As List(Of Integer)) As Integer
        Return DLProjectRelatorio.CheckDuplicationForProjectReportName(pProjectid, pReportName, pProjectRelatorioId, pRelatorioIdList).Count
    End Function

#Region "Template Items Population on Report"

    ''' <summary>
    ''' Builds one object per template item of the given template. The item's RelatorioTemplateId is
    ''' stored in dbTemplateMapId, not dbTemplateId.
    ''' </summary>
    Public Shared Function GetTemplateMappingItemforRelatorio(ByVal pTemplateId As Integer) As List(Of BLProjectRelatorio)
        Return (From templateItem In DLProjectRelatorio.GetTemplateMappingItemforRelatorio(pTemplateId)
                Select New BLProjectRelatorio With _
                                 {.dbTemplateItemId = templateItem.TemplateItemId, _
                                  .dbTemplateMapId = templateItem.RelatorioTemplateId, _
                                  .dbControlName = templateItem.ControlName, _
                                  .dbControlType = templateItem.ControlType, _
                                  .dbViewName = templateItem.ViewName, _
                                  .dbFieldName = templateItem.FieldName, _
                                  .dbFreeText = templateItem.FreeText}).ToList()
    End Function

    ''' <summary>
    ''' Each result row supplies a report name and a Min value. The Min value becomes
    ''' dbProjectRelatorioId, so one id stands for all rows sharing that name.
    ''' </summary>
    Public Shared Function GetRelatorioName(ByVal ProjectId As Integer) As List(Of BLProjectRelatorio)
        Return (From ReportName In DLProjectRelatorio.GetRelatorioName(ProjectId)
                Select New BLProjectRelatorio With _
                   {.dbProjectRelatorioId = ReportName.Min,
                    .dbReportName = ReportName.ReportName
                    }).ToList()
    End Function

#End Region

    ''' <summary>
    ''' Reads the project's reports for the given status and groups them. Rows that agree on
    ''' project, sub-report name, path, status, project name, employee name and status description
    ''' collapse into one result.
    ''' </summary>
    Public Shared Function GetProjectWithStatus(ByVal pProjectid As Integer, ByVal StatusNo As Integer) As List(Of BLProjectRelatorio)
        ' FinalReportList is typed as the non-generic IEnumerable, so r below is an Object and its
        ' members are bound by name at run time. Renaming a grouping key fails only when the query
        ' executes, not at compile time.
        Dim FinalReportList As IEnumerable = From a In DLProjectRelatorio.GetProjectWithStatus(pProjectid, StatusNo)
                                             Group By a.DormeVelProjectRelatorio.ProjectId, _
                                                      a.SubReportName, _
                                                      a.GeneratedReportPath, _
                                                      a.ReportStatusId, _
                                                      a.DormeVelProjectRelatorio.DormeVelProjectBasic.ProjectName, _
                                                      a.DormeVelEmployeeBasic.EmployeeName, _
                                                      a.DormeVelMastReportStatus.StatusDescription _
                                             Into Min(a.ProjectRelatorioId)
        ' Each group yields one business object. SubReportName fills dbReportName, EmployeeName
        ' fills dbTechinicoName, and StatusDescription fills dbReportStatusName.
        Return (From r In FinalReportList
                Select New BLProjectRelatorio With {.dbProjectId = r.ProjectId, _
                                                    .dbReportName = r.SubReportName, _
                                                    .dbGeneratedReportPath = r.GeneratedReportPath, _
                                                    .dbReportStatusId = r.ReportStatusId, _
                                                    .dbProjectName = r.ProjectName, _
                                                    .dbTechinicoName = r.EmployeeName, _
                                                    .dbReportStatusName = r.StatusDescription
                                                    }).ToList()
    End Function

#Region "Custom Report"
    ''' <summary>
    ''' Keeps the projection as an IQueryable, so callers can still compose filters and counts onto
    ''' it. A dynamic filter string is then evaluated against the db-prefixed property names of this
    ''' class, such as dbReportName or dbTemplatName.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqCustomReport As IQueryable(Of DormeVelProjectRelatorio)) As IQueryable(Of BLProjectRelatorio)
        Return (From a In iqCustomReport
                Select New BLProjectRelatorio With _
                                   {
                                   .dbProjectName = a.DormeVelProjectBasic.ProjectName,
                                   .dbReportName = a.ReportName,
                                   .dbProjectId = a.ProjectId,
                                   .dbProjectRelatorioId = a.ProjectRelatorioId,
                                   .dbTemplateId = a.TemplateId,
                                   .dbTemplatName = a.DormeVelRelatorioTemplate.RelatorioTemplate,
                                   .dbGeneratedReportPath = a.GeneratedReportPath
                                   })
    End Function
    ''' <summary>
    ''' Returns one page of custom reports for a project and template, with a zero-based pageIndex,
    ''' and sets recordCount to the total number of matches before paging. With pageIndex 2 and
    ''' pageSize 10, iStartIndex is 20, so items 21 through 30 are returned.
    ''' </summary>
    Public Shared Function GetPagingCustomReport(ByVal pageIndex As Integer, _
                                           ByVal pageSize As Integer, _
                                           ByRef recordCount As Integer, _
                                           ByVal filterCondition As String, _
                                           ByVal projectId As Integer, _
                                           ByVal templateId As Integer) As List(Of BLProjectRelatorio)
        Dim CustomReportList As List(Of BLProjectRelatorio)
        Dim iStartIndex As Integer = pageIndex * pageSize

        ' VB string equality treats Nothing as equal to String.Empty, so a null filter also takes
        ' this branch.
        If filterCondition = String.Empty Then
            ' The count comes from the unprojected data-layer query. The page itself is cut in
            ' memory after the full projection is materialized by ToList.
            recordCount = DLProjectRelatorio.GetAllCustomReport(projectId, templateId).Count
            CustomReportList = GetReadOnlyData(DLProjectRelatorio.GetAllCustomReport(projectId, templateId)).ToList()
            CustomReportList = CustomReportList.Skip(iStartIndex).Take(pageSize).ToList()
        Else
            ' Where with a string comes from System.Linq.Dynamic.Core. The filter text is parsed
            ' at run time, so a property name that does not exist in this class raises an error
            ' here rather than at compile time.
            CustomReportList = GetReadOnlyData(DLProjectRelatorio.GetAllCustomReport(projectId, templateId)).Where(filterCondition).ToList()
            CustomReportList = CustomReportList.Skip(iStartIndex).Take(pageSize).ToList()
            ' The total is counted with the same filter on a fresh query, so recordCount reflects
            ' all matching rows, not just the rows of the current page.
            recordCount = GetReadOnlyData(DLProjectRelatorio.GetAllCustomReport(projectId, templateId)).Where(filterCondition).Count()
        End If
        Return CustomReportList
    End Function

#End Region

#Region "Approve/Submit Report"
    ''' <summary>
    ''' Uses the same data-layer read as GetRelatorioData, but follows the project, employee and
    ''' status relations to fill display names. It also fills the lock flag and generated path used
    ''' when approving or submitting.
    ''' </summary>
    Public Shared Function GetRelatorioDataForApproval(ByVal RelatorioId As Integer) As List(Of BLProjectRelatorio)
        Return (From a In DLProjectRelatorio.GetRelatorioData(RelatorioId)
                Select New BLProjectRelatorio With {.dbProjectId = a.ProjectId, _
                                                   .dbProjectName = a.DormeVelProjectBasic.ProjectName, _
                                                    .dbTechinicoName = a.DormeVelEmployeeBasic.EmployeeName, _
                                                    .dbReportStatusName = a.DormeVelMastReportStatus.StatusDescription, _
                                                    .dbProjectRelatorioId = a.ProjectRelatorioId,
                                                    .dbReportName = a.ReportName,
                                                     .dbFuncionarioId = a.FuncionarioId, _
                                                     .dbGeneratedReportPath = a.GeneratedReportPath, _
                                                     .dbIsLocked = a.IsLocked
                                                   }).ToList
    End Function

    ''' <summary>
    ''' Sets the status of one report to the given status id. The integer result is passed back
    ''' unchanged from the data layer.
    ''' </summary>
    Public Shared Function UpdateProjectRelatorioStatus(pProjectRelatorioId As Integer, pProjectRelatorioStatusId As Integer) As Integer
        Return DLProjectRelatorio.UpdateProjectRelatorioStatus(pProjectRelatorioId, pProjectRelatorioStatusId)
    End Function


    ''' <summary>
    ''' Looks up a report id by project and project object. The data layer decides what is returned
    ''' when nothing matches.
    ''' </summary>
    Public Shared Function GetProjectRelatorioId(ByVal pProjectId As Int32, ByVal pProjectObjectId As Int32) As Integer
        Return DLProjectRelatorio.GetProjectRelatorioId(pProjectId, pProjectObjectId)
    End Function

    ''' <summary>
    ''' Returns the data layer's verdict on the sub-report status for the given report id.
    ''' </summary>
    Public Shared Function CheckSubReportStatus(ByVal pRelatorioId As Integer) As Boolean
        Return DLProjectRelatorio.CheckSubReportStatus(pRelatorioId)
    End Function


#End Region

    ''' <summary>
    ''' Hands the list of project ids to the data layer and returns its result unchanged.
    ''' </summary>
    Public Shared Function GetProjectServiceIds(ByVal pProjectIds As List(Of Int32))
        Return DLProjectRelatorio.GetProjectServiceIds(pProjectIds)
    End Function


    ''' <summary>
    ''' Stores the actual delivery date for one report. The Boolean result comes from the data
    ''' layer.
    ''' </summary>
    Public Shared Function UpdateReportActualdeleveryDate(ByVal pRelatorioId As Integer, ByVal pActualdeleveryDate As DateTime) As Boolean
        Return DLProjectRelatorio.UpdateReportActualdeleveryDate(pRelatorioId, pActualdeleveryDate)
    End Function

End Class
