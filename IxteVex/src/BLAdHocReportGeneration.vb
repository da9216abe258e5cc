' Loads and saves one ad hoc report generation record, keyed by the schedule id that
' DLAdHocReportGeneration.GetDataByAgendamentorId looks it up by, as a serializable business
' object. Both shared methods fetch that data-layer row first. Get copies its columns into the
' properties. Insert chooses between insert and update according to whether the row was found.
Imports System.Runtime.Serialization
Imports BralaVex

Public Class BLAdHocReportGeneration
    Inherits IxteVex.BaseBusiness

#Region "Properties"


    <DataMember()> _
   Public Property dbID() As System.Int64

    <DataMember()> _
    Public Property dbAgendamentorId() As System.Int32

    <DataMember()> _
    Public Property dbTemplateId() As System.Int32

    <DataMember()> _
    Public Property dbTemplateVersionId() As System.Int32

    <DataMember()> _
    Public Property dbReportFile() As String

    <DataMember()> _
    Public Property dbReportNumber() As String

    <DataMember()> _
    Public Property dbCreatedUserId() As System.Int32

    <DataMember()> _
    Public Property dbCreatedDate() As System.DateTime

    <DataMember()> _
     Public Property dbModifiedUserId() As System.Nullable(Of Integer)

    <DataMember()> _
    Public Property dbModifiedDate() As System.Nullable(Of Date)
#End Region


#Region "Methods"
    ''' <summary>
    ''' A row must exist for scheduleId, because the fetched row is read below with no Nothing
    ''' check.
    ''' </summary>
    Public Shared Function Get_AdHocReportGeneration(scheduleId As Integer) As BLAdHocReportGeneration
        Dim dtAdHocReport As BralaVex.PI_AdHocReportGeneration = DLAdHocReportGeneration.GetDataByAgendamentorId(scheduleId)

        Dim blAdHocReport As New BLAdHocReportGeneration
        With blAdHocReport
            .dbID = dtAdHocReport.ID
            .dbAgendamentorId = dtAdHocReport.AgendamentorId_DormeVelAgendamentor
            ' Value is read on the nullable template ids, creator id and creation date, so each of
            ' these columns must be set on the stored row. The modifier columns stay nullable
            ' because only the update path fills them.
            .dbTemplateId = dtAdHocReport.RelatorioTemplateId_DormeVelRelatorioTemplate.Value
            .dbTemplateVersionId = dtAdHocReport.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion.Value
            .dbReportFile = dtAdHocReport.ReportFile
            .dbCreatedUserId = dtAdHocReport.CreatorUserId.Value
            .dbCreatedDate = dtAdHocReport.CreationDate.Value
            .dbModifiedUserId = dtAdHocReport.ModifierUserId
            .dbModifiedDate = dtAdHocReport.ModifiedDate
            .dbReportNumber = dtAdHocReport.ReportNumber
        End With

        Return blAdHocReport
    End Function

    ''' <summary>
    ''' Works as an upsert on agendamentorId and returns whatever the data-layer insert or update
    ''' returns. Each Int64 argument is narrowed with CInt, so a value above Int32.MaxValue raises
    ''' an OverflowException before anything is saved.
    ''' </summary>
    Public Shared Function Insert_AdHocReportGeneration(agendamentorId As Int64, templateId As Int64, templateVersionId As Int64, userId As Int64) As Int64
        Dim DtAdHocReportGeneration As BralaVex.PI_AdHocReportGeneration = DLAdHocReportGeneration.GetDataByAgendamentorId(agendamentorId)
        Dim RetVal As Int64
        If DtAdHocReportGeneration Is Nothing Then
            DtAdHocReportGeneration = New BralaVex.PI_AdHocReportGeneration
            DtAdHocReportGeneration.CreationDate = GetCurrentDateTime(DateTime.MinValue, 0)
            DtAdHocReportGeneration.CreatorUserId = CInt(userId)
            DtAdHocReportGeneration.AgendamentorId_DormeVelAgendamentor = CInt(agendamentorId)
            DtAdHocReportGeneration.RelatorioTemplateId_DormeVelRelatorioTemplate = CInt(templateId)
            DtAdHocReportGeneration.RelatorioTemplateVersionId_DormeVelRelatorioTemplateVersion = CInt(templateVersionId)
            ' ReportFile starts as an empty string rather than Nothing.
            DtAdHocReportGeneration.ReportFile = String.Empty
            RetVal = DLAdHocReportGeneration.InsertAdHocReportGeneration(DtAdHocReportGeneration)
        Else
            ' On an existing row only the modification date and user change; the templateId and
            ' templateVersionId arguments are not applied.
            DtAdHocReportGeneration.ModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0)
            DtAdHocReportGeneration.ModifierUserId = CInt(userId)
            RetVal = DLAdHocReportGeneration.UpdateAdHocReportGeneration(DtAdHocReportGeneration)
        End If
        Return RetVal
    End Function
#End Region

End Class
