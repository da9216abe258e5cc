' Holds one report-schedule row as a serializable data contract and offers a shared method that
' returns one page of such rows for a client and date range. The paging method turns the page
' number into a row offset, loads the rows through GetReportBasedOnEntity, and pages them in
' memory. It also reports the unpaged total back through recordCount.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports PI.Utilities.FileUtility
Imports IxteVex.CH
Imports System.Linq.Expressions
Imports PI.Utilities.Business
Imports IxteVex.Outbound
Imports PI.TranslationLayer.PIDataContext
Imports PI.Utilities.List
Imports PI.Connector.Common

Namespace CHReports

	<DataContract()>
	Partial Public Class ReportSchedule
		Inherits BaseBusiness

#Region "Propiedades"

		''' <summary>
		''' Id properties start at Long.MaxValue and text properties at String.Empty, so an unset id
		''' reads as Long.MaxValue rather than zero.
		''' </summary>
		<DataMember()>
		Public Property dbAgendamentorId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbExecutionDetailsId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbQuestionId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbAnswerId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbReferenceNo() As String = String.Empty
		<DataMember()>
		Public Property dbQuestionDescription() As String = String.Empty
		<DataMember()>
		Public Property dbAnswerDescription() As String = String.Empty
		<DataMember()>
		Public Property dbObservation() As String = String.Empty
		<DataMember()>
		Public Property dbImagePath() As String = String.Empty
		<DataMember()>
		Public Property dbReportGenerationId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbRelatorioTemplateId() As Long = Long.MaxValue
		''' <summary>
		''' dbScheduleDate and the two name properties have no initializer, so they start as the
		''' default Date and Nothing.
		''' </summary>
		<DataMember()>
		Public Property dbScheduleDate() As Date
		<DataMember()>
		Public Property dbEmployeeName() As String
		<DataMember()>
		Public Property dbEstablishmentName() As String
		<DataMember()>
		Public Property dbProjectId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbChecklistId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbTemplateVersionId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbChecklistName() As String = String.Empty
		<DataMember()>
		Public Property dbChecklistExecutionId() As Long = Long.MaxValue
		<DataMember()>
		Public Property dbProjectName() As String = String.Empty
		<DataMember()>
		Public Property dbEstablishmentId() As Long = Long.MaxValue
		<DataMember()>
		Public Property ProjectObjectId() As Integer

#End Region

		Public Shared Function GetGerarRelatorioPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal ClientId As Int64, ByVal StartDate As Date, ByVal EndDate As Date) As List(Of ReportSchedule)

			Dim lstReports As List(Of ReportSchedule) = Nothing
			' Turns the page number into a row offset: pageIndex 2 with pageSize 10 gives 20 rows
			' to skip.
			pageIndex = pageIndex * pageSize

			Dim reports = GetReportBasedOnEntity(ClientId, StartDate, EndDate).AsQueryable()

			If filterContition = String.Empty Then


				' The total comes from a second call with the same arguments and counts every row
				' before paging.
				recordCount = GetReportBasedOnEntity(ClientId, StartDate, EndDate).Count

				' Skip and Take run on the materialized list, so every row is loaded before the
				' page is cut.
				lstReports = reports.ToList().Skip(pageIndex).Take(pageSize).ToList()

			End If

			' With a non-empty filter neither assignment runs, so Nothing is returned and
			' recordCount keeps its incoming value.
			Return lstReports


		End Function

	End Class

End Namespace
