' Generates ad-hoc reports for a schedule and lists the reports generated for an inspection.
' GenerateAdhocReport first records the generation request. Then, under a lock shared by every
' call, it fills a static report data source with the schedule's ad-hoc executions and their
' images, loads the template body and renders a Word document. PDF conversion, when requested,
' happens after the lock is released. GetReports is independent of this path and only reads the
' stored report generation rows.
Imports System.ServiceModel.Web
Imports BralaVex
Imports PI.Utilities
Imports WELMERIA.Utilities

Imports IxteVex.CHReports

Namespace CHReports
    Partial Public Class ReportGeneration
        Inherits BaseBusiness

        ''' <summary>
        ''' Shared by every instance and call, so only one schedule's data is loaded into the static
        ''' data source and rendered at a time.
        ''' </summary>
        Private Shared ReadOnly AdhocReportLock As New Object()

#Region " GetReports "

        Public Function GetReports(ByVal inspectionID As String) As List(Of LookupData)

            Using mDB As New BrareVio


                ' Each report generation row for the checklist execution becomes an ID and
                ' report-number pair, giving an empty list when there are none; ToList runs the
                ' query before the context is disposed at End Using.
                Dim list = (From RG In mDB.PI_ReportGenerations
                            Where RG.ID_PI_ChecklistExecution = inspectionID
                            Select New LookupData With {.ID = RG.ID, .Description = RG.ReportNumber}).ToList

                Return list
            End Using
        End Function

#End Region

        Public Shared Function GenerateAdhocReport(ByVal AgendamentorId As Long, ByVal TemplateId As Long, ByVal TemplateVersionId As Long,
                           ByVal UserId As Long, ByVal pGeneratePDF As Boolean) As String

            Try

                ' Written before the lock and before rendering, so the generation record remains
                ' even if a later step throws and Nothing is returned.
                BLAdHocReportGeneration.Insert_AdHocReportGeneration(AgendamentorId, TemplateId, TemplateVersionId, UserId)

                Dim DocName As String
                SyncLock AdhocReportLock
                    GetAdhocExecutionProcessdatas(AgendamentorId)

                    ' If no template matches, TemplateData stays an empty string and rendering
                    ' still goes ahead.
                    Dim OBjRelatorio As BLRelatorioTemplate = BLRelatorioTemplate.GetRelatorioTemplate(TemplateId).FirstOrDefault()
                    Dim TemplateData As String = ""
                    If OBjRelatorio IsNot Nothing Then
                        TemplateData = OBjRelatorio.dbRelatorioTemplate
                    End If

                    ' TemplateId is narrowed with CInt, so an ID above the Int32 range throws an
                    ' OverflowException, which the general handler turns into Nothing; the version
                    ' ID is passed as text.
                    DocName = New PI.WordReport.AdHocReport().AdHocPrintDoc(AgendamentorId, CInt(TemplateId), CStr(TemplateVersionId), TemplateData)
                End SyncLock
                Logger.TraceLog("GenerateAdhocReport - Word Report Created" & DocName, "")
                ' Conversion runs only when asked for and when rendering returned a name, and the
                ' returned value replaces the Word name.
                If pGeneratePDF AndAlso String.IsNullOrEmpty(DocName) = False Then
                    Logger.TraceLog("GenerateAdhocReport - Before" & DocName, "")
                    DocName = PI.WordReport.GeneratePDF.GeneratePDF.PrintFile(DocName)
                    Logger.TraceLog("GenerateAdhocReports - After" & DocName, "")
                End If

                Return DocName
            Catch exWeb As WebFaultException(Of ExceptionContainer)
                ' Web faults reach the caller unlogged, so service callers still get the fault
                ' details.
                Throw exWeb
            Catch ex As Exception
                ' Any other failure is logged by message only and the caller receives Nothing, so
                ' callers must check for it.
                Logger.TraceLog("Error in GenerateAdhocReport : " & ex.Message, "")
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' To get the AdHoc execution information related to the schedule.
        ''' This function is invoked from GenerateAdhocReport Function.
        ''' </summary>
        ''' <param name="AgendamentorId"></param>
        ''' <remarks></remarks>
        Public Shared Sub GetAdhocExecutionProcessdatas(ByVal AgendamentorId As Long)

            Dim lstAdHocExecution = AdHocExecution.getAdHocExecutionList(AgendamentorId)

            ' Replaces the whole shared static list rather than adding to it, so callers should
            ' hold AdhocReportLock as GenerateAdhocReport does. Missing modified dates and user
            ' IDs become their defaults (Date.MinValue and 0), and each execution's images are
            ' copied into a new list in the same way.
            PI.WordReport.DataSource.ReportDataSources.ReportGeneration_AdHoc = (From AdHoc As AdHocExecution In lstAdHocExecution
                                                                                  Select New PI.WordReport.DataSource.BlAdHocExecution With {
                                                                                      .ID = AdHoc.dbID,
                                                                                      .dbObservation = AdHoc.dbObservation,
                                                                                      .dbStatusId = AdHoc.dbStatusId,
                                                                                      .dbStatus = AdHoc.dbStatus,
                                                                                      .dbCreatedUserId = AdHoc.dbCreatedUserId,
                                                                                      .dbCreatedDate = AdHoc.dbCreatedDate,
                                                                                      .dbModifiedDate = AdHoc.dbModifiedDate.GetValueOrDefault(),
                                                                                      .dbModifiedUserId = AdHoc.dbModifiedUserId.GetValueOrDefault(),
                                                                                      .dbReferenceNumber = AdHoc.dbReferenceNumber,
                                                                                  .dbImages = (From img As BLAdHocExeImages In AdHoc.dbImageList
                                                                                              Select New PI.WordReport.DataSource.BLAdHocExecutionImages() With {
                                                                                                  .ID = img.dbID,
                                                                                                  .dbID_PI_AdHocExecution = img.dbID_PI_AdHocExecution,
                                                                                                  .dbObservationText = img.dbObservationText,
                                                                                                  .dbCreatedUserId = img.dbCreatedUserId,
                                                                                                  .dbImageName = img.dbImageName,
                                                                                                  .dbCreatedDate = img.dbCreatedDate,
                                                                                                  .dbModifiedUserId = img.dbModifiedUserId.GetValueOrDefault(),
                                                                                                  .dbModifiedDate = img.dbModifiedDate.GetValueOrDefault()
                                                                                              }).ToList()
                                                                                      }).ToList()
        End Sub

    End Class
End Namespace
