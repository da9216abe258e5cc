Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
<DataContract()>
Partial Public Class BLJobs_Pending
    Inherits BaseBusiness
#Region "Enumerations"
    ''' <summary>
    ''' Implicit numbering makes ValidityDate 1, ScheduleDate 2 and InspectionDate 3.
    ''' GetPendingInspectionsGridData takes the selected date type as a String and passes it to
    ''' GetPendingInspections unchanged.
    ''' </summary>
    Public Enum enuSelectedDateType
        ValidityDate = 1
        ScheduleDate
        InspectionDate
    End Enum

    ''' <summary>
    ''' Implicit numbering gives SCH 1, IMS 2 and LE 3. The insert methods store the member name
    ''' through ToString ("IMS", "LE"), not the number, so renaming a member changes the text
    ''' written to JobType.
    ''' </summary>
    Public Enum enuJobType
        SCH = 1
        IMS
        LE
    End Enum
#End Region
#Region "Properties"
    ''' <summary>
    ''' Under DataContract, only members marked DataMember are serialized. Each property below
    ''' therefore carries the attribute so it reaches the client. The nullable ids and dates let a
    ''' row carry no value instead of a default.
    ''' </summary>
    <DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Long)
    <DataMember()>
    Public Property EntityId_PI_Entity() As System.Nullable(Of Long)
    <DataMember()>
    Public Property EstablishmentID() As System.Nullable(Of Long)
    <DataMember()>
    Public Property ProjectId() As System.Nullable(Of Integer)
    <DataMember()>
    Public Property ProjectObjectID() As System.Nullable(Of Integer)
    <DataMember()>
    Public Property ProjectServiceID() As System.Nullable(Of Integer)
    <DataMember()>
    Public Property ChecklistExecutionID() As System.Nullable(Of Long)
    ''' <summary>
    ''' The db-prefixed fields are plain row values filled by the query layer. This class does not
    ''' read them.
    ''' </summary>
    <DataMember()>
    Public Property dbInspectionNo() As String
    <DataMember()>
    Public Property dbProcessNo() As String
    <DataMember()>
    Public Property dbEntityName() As String
    <DataMember()>
    Public Property dbCustomerName() As String
    <DataMember()>
    Public Property dbCustomerAddress() As String
    <DataMember()>
    Public Property dbResult() As String
    <DataMember()>
    Public Property dbInspectorName() As String
    <DataMember()>
    Public Property dbInspectionDate() As System.Nullable(Of DateTime)
    <DataMember()>
    Public Property dbScheduleDate() As System.Nullable(Of DateTime)
    <DataMember()>
    Public Property dbValidityDate() As System.Nullable(Of DateTime)
    ''' <summary>
    ''' LastMailedDate and LastPrintDate are separate from the mailNotSent, printNotPrinted and last
    ''' mailed/printed filters of the grid method, which are only forwarded to
    ''' GetPendingInspections.
    ''' </summary>
    <DataMember()>
    Public Property LastMailedDate() As System.Nullable(Of DateTime)
    <DataMember()>
    Public Property LastPrintDate() As System.Nullable(Of DateTime)
    ''' <summary>
    ''' This is a plain Boolean, not nullable, so a row that never sets it serializes as False.
    ''' </summary>
    <DataMember()>
    Public Property IsValidToEmail() As Boolean
    <DataMember()>
    Public Property dbInspectionClosedDate() As System.Nullable(Of DateTime)
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns one page of pending inspections and reports, through ByRef recordCount, how many
    ''' rows match before paging so a pager can size itself. GetPendingInspections is called twice
    ''' with identical arguments, once for the count and once for the page, so both reflect the same
    ''' filters. pageIndex is zero-based: pageIndex 2 with pageSize 20 skips 40 rows and returns
    ''' rows 41 to 60, or fewer on the last page.
    ''' </summary>
    Public Function GetPendingInspectionsGridData(ByVal pageIndex As Integer, ByVal pageSize As Integer,
                                                      ByRef recordCount As Integer, ByVal filterCondition As String, ByVal loJobs As BLJobs_Completed,
                                                      ByVal selectedDateType As String, ByVal addressFilter As String,
                                                      ByVal mailNotSent As Boolean, ByVal printNotPrinted As Boolean,
                                                      ByVal lastMailedDateFilter As System.Nullable(Of DateTime),
                                                      ByVal lastPrintedDateFilter As System.Nullable(Of DateTime),
                                                      ByVal scheduleDateFilter As System.Nullable(Of DateTime),
                                                      ByVal inspectionDateFilter As System.Nullable(Of DateTime),
                                                      ByVal validityDateFilter As System.Nullable(Of DateTime),
                                                      ByVal inspectionClosedDate As System.Nullable(Of DateTime)) As List(Of BLJobs_Pending)
        Dim lstPendingInspections As List(Of BLJobs_Pending)
        Try
            ' The count and the page are both fully enumerated, by Count and by ToList, inside
            ' this block. Both calls share this one instance, which is disposed when the block
            ' ends.
            Using loDBResponse As New BrareVio
                'Get only the records which are to be specified in the page
                If filterCondition = String.Empty Then
                    ' This is the total over every row GetPendingInspections yields for these
                    ' arguments, before Skip and Take.
                    recordCount = (GetPendingInspections(loDBResponse, loJobs, selectedDateType, addressFilter, mailNotSent,
                                                         printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter,
                                                         scheduleDateFilter, inspectionDateFilter, validityDateFilter, inspectionClosedDate)).Count
                    ' Skip and Take come after the full query, so the page is cut from the same
                    ' sequence that was counted.
                    lstPendingInspections = (From loPendingInspect In GetPendingInspections(loDBResponse, loJobs,
                                                                                             selectedDateType, addressFilter,
                                                                                             mailNotSent, printNotPrinted, lastMailedDateFilter,
                                                                                             lastPrintedDateFilter, scheduleDateFilter,
                                                                                             inspectionDateFilter, validityDateFilter, inspectionClosedDate
                                                                                            ) Select loPendingInspect).Skip(pageIndex * pageSize).Take(pageSize).ToList()
                Else
                    'Filter the records based on the filter condition
                    recordCount = GetPendingInspections(loDBResponse, loJobs, selectedDateType, addressFilter,
                                                        mailNotSent, printNotPrinted, lastMailedDateFilter,
                                                        lastPrintedDateFilter, scheduleDateFilter, inspectionDateFilter,
                                                        validityDateFilter, inspectionClosedDate
                                                       ).Where(filterCondition).Count
                    ' Where runs before Skip and Take, so paging walks only the filtered rows. The
                    ' count above uses the same expression, so recordCount and the page stay
                    ' consistent; changing one without the other breaks the pager.
                    lstPendingInspections = (From loPendingInspect In GetPendingInspections(loDBResponse, loJobs,
                                                                                            selectedDateType, addressFilter,
                                                                                            mailNotSent, printNotPrinted,
                                                                                            lastMailedDateFilter,
                                                                                            lastPrintedDateFilter,
                                                                                            scheduleDateFilter,
                                                                                            inspectionDateFilter,
                                                                                            validityDateFilter, inspectionClosedDate
                                                                                            ).Where(filterCondition)
                            Select loPendingInspect).Skip(pageIndex * pageSize).Take(pageSize).ToList()
                End If
            End Using
            Return lstPendingInspections
        Catch expError As Exception
            'throw to the calling method
            Throw expError
        End Try
    End Function

    ''' <summary>
    ''' Copies the scheduling fields of a BLJobs_Completed into a new PI_Jobs_Completed row tagged
    ''' as an IMS job with status N. The row is handed to the data layer, and the Long that
    ''' DLJobs_Pending.InsertJobsCompleted returns is passed back. Unlike the LE variant below, it
    ''' carries InspectionResult and no asset, entity, establishment or report list values.
    ''' </summary>
    Public Function InsertJobsCompleted(ByVal jobsCompleted As BLJobs_Completed) As Long
        Dim loSqlObjects As New DLJobs_Pending
        Dim loPISchJobsCompleted As New PI_Jobs_Completed

        loPISchJobsCompleted.ScheduleName = jobsCompleted.dbScheduleName
        loPISchJobsCompleted.PIServiceTypeId_PI_tblMasterServiceType = jobsCompleted.dbPIServiceTypeId_PI_tblMasterServiceType
        loPISchJobsCompleted.ID_PI_County = If(jobsCompleted.dbID_PI_County = 0, Nothing, jobsCompleted.dbID_PI_County)
        loPISchJobsCompleted.CommunicationType = jobsCompleted.dbCommunicationType
        loPISchJobsCompleted.EntityType = jobsCompleted.dbEntityType
        loPISchJobsCompleted.ID_PI_MailType = jobsCompleted.dbID_PI_MailType
        loPISchJobsCompleted.InspectionResult = jobsCompleted.dbInspectionResult
        loPISchJobsCompleted.RelatorioTemplateId_DormeVelRelatorioTemplate = jobsCompleted.dbRelatorioTemplateId_DormeVelRelatorioTemplate
        ' JobType is stored as text, "IMS" here and "LE" in InsertObjectJobsCompleted, and that
        ' text is the only field set here that tells the two kinds of row apart.
        loPISchJobsCompleted.JobType = enuJobType.IMS.ToString()
        loPISchJobsCompleted.MergeByDestination = jobsCompleted.dbMergeByDestination
        ' New jobs start in status N, stored as the enum member's name rather than its number.
        loPISchJobsCompleted.JobStatus = BLJobProcess.enmJobStatus.N.ToString
        loPISchJobsCompleted.CreatedUserId = jobsCompleted.dbCreatedUserId
        loPISchJobsCompleted.CreatedDate = jobsCompleted.dbCreatedDate
        loPISchJobsCompleted.ID_PI_EmailTemplates = jobsCompleted.dbID_PI_EmailTemplates

        Return loSqlObjects.InsertJobsCompleted(loPISchJobsCompleted)
    End Function

    ''' <summary>
    ''' Builds an LE job row from the same BLJobs_Completed input and inserts it through the same
    ''' data-layer method as InsertJobsCompleted. It adds asset number, entity, establishment and
    ''' report list code, and leaves InspectionResult unset.
    ''' </summary>
    Public Function InsertObjectJobsCompleted(ByVal jobsCompleted As BLJobs_Completed) As Long
        Dim loSqlObjects As New DLJobs_Pending
        Dim loPISchJobsCompleted As New PI_Jobs_Completed

        loPISchJobsCompleted.ScheduleName = jobsCompleted.dbScheduleName
        loPISchJobsCompleted.ID_PI_County = If(jobsCompleted.dbID_PI_County = 0, Nothing, jobsCompleted.dbID_PI_County)
        loPISchJobsCompleted.AssetNumber = jobsCompleted.dbAssetNumber
        loPISchJobsCompleted.CommunicationType = jobsCompleted.dbCommunicationType
        loPISchJobsCompleted.ID_PI_EmailTemplates = jobsCompleted.dbID_PI_EmailTemplates
        ' Entity and establishment ids follow the same zero check as the county id: a value of 0
        ' takes the Nothing branch, and any other id is copied as is.
        loPISchJobsCompleted.ID_PI_Entity = If(jobsCompleted.dbEntityId = 0, Nothing, jobsCompleted.dbEntityId)
        loPISchJobsCompleted.ID_PI_Establishment = If(jobsCompleted.dbEstablishmentId = 0, Nothing, jobsCompleted.dbEstablishmentId)
        loPISchJobsCompleted.ID_PI_MailType = jobsCompleted.dbID_PI_MailType
        loPISchJobsCompleted.EntityType = jobsCompleted.dbEntityType
        loPISchJobsCompleted.ReportListCode = jobsCompleted.dbReportListCode
        ' Apart from the extra fields, this tag is what marks the row as an LE job for whatever
        ' later reads JobType.
        loPISchJobsCompleted.JobType = enuJobType.LE.ToString()
        loPISchJobsCompleted.MergeByDestination = jobsCompleted.dbMergeByDestination
        loPISchJobsCompleted.JobStatus = BLJobProcess.enmJobStatus.N.ToString
        loPISchJobsCompleted.RelatorioTemplateId_DormeVelRelatorioTemplate = jobsCompleted.dbRelatorioTemplateId_DormeVelRelatorioTemplate
        loPISchJobsCompleted.PIServiceTypeId_PI_tblMasterServiceType = jobsCompleted.dbPIServiceTypeId_PI_tblMasterServiceType
        loPISchJobsCompleted.CreatedUserId = jobsCompleted.dbCreatedUserId
        loPISchJobsCompleted.CreatedDate = jobsCompleted.dbCreatedDate

        Return loSqlObjects.InsertJobsCompleted(loPISchJobsCompleted)
    End Function

#End Region

End Class
