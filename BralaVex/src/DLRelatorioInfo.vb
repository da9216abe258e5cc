' Reads column-mapping data for report templates and tracks which reports are currently being
' processed. The Get methods return deferred LINQ queries over the shared DataContext. The PIGet
' methods run parameterised SQL on the same view through DLADOConnection, keyed by
' report-generation id or by schedule id. The in-progress rows work as a flag set:
' InsertReprotInProgress adds one, IsReportInProgress tests for one, DeleteReprotInProgress
' removes one, and ResetTemplateInProcess clears them all. DLRelatorioService returns the service
' rows of one sub-template.
Imports Data.System.Linq
Imports System.Data.Common
Imports System.Data
Public Class DLRelatorioInfo
    Inherits BaseData

#Region " Select "
    Public Shared Function GetRelatorioInfo(ByVal ProjectObjectId As Int32, ByVal ProjectRelatorioId As Int32) As IQueryable(Of CH_dvGetColumnFromProjectForTemplateMappping)

        ' Both conditions are translated into the SQL filter. Nothing runs until the result is
        ' enumerated.
        Dim p_Query As IQueryable(Of CH_dvGetColumnFromProjectForTemplateMappping) = From a In DataContext.CH_dvGetColumnFromProjectForTemplateMapppings
                                 Where a.ProjectObjectId = ProjectObjectId And
                                       a.ProjectRelatorioId = ProjectRelatorioId
                                 Select a
        Return p_Query

    End Function


    ''' <summary>
    ''' This returns an empty list when the connection does not open, and Nothing on any exception.
    ''' Callers must handle both.
    ''' </summary>
    Public Shared Function PIGetRelatorioInfo(ByVal p_ReportGenId As Long) As List(Of PI_vwCommonColumnsForTemplateMappping)
        Dim l_DLADOConnection As New DLADOConnection
        Dim l_Rows As New List(Of PI_vwCommonColumnsForTemplateMappping)
        Try


            Dim query As String = "SELECT * FROM PI_vwCommonColumnsForTemplateMappping WHERE ReportGenId = @ReportGenId"

            If l_DLADOConnection.OpenConnection Then
                Dim p_sqlCommand As System.Data.SqlClient.SqlCommand
                p_sqlCommand = New System.Data.SqlClient.SqlCommand(query, l_DLADOConnection.m_dbConnection)
                p_sqlCommand.CommandType = System.Data.CommandType.Text
                p_sqlCommand.Parameters.AddWithValue("@ReportGenId", p_ReportGenId)

                'Load the typed rows of the view
                Using reader = p_sqlCommand.ExecuteReader()
                    ' Translate maps reader columns onto the view's properties by name. ToList is
                    ' inside the Using so every row is read before the reader is disposed.
                    l_Rows = DataContext.Translate(Of PI_vwCommonColumnsForTemplateMappping)(reader).ToList()
                End Using

            End If

            Return l_Rows

        Catch ex As Exception
            Return Nothing
        Finally
            ' This runs on every path, including the early return of Nothing, so the connection is
            ' always closed.
            l_DLADOConnection.CloseConnection()
        End Try

    End Function

    Public Shared Function PIGetRelatorioInfoByScheduleId(ByVal scheduleId As Int32) As System.Data.DataTable
        Dim l_DLADOConnection As New DLADOConnection
        ' This starts as an empty table, so a connection that fails to open yields an empty table.
        ' An exception yields Nothing instead.
        Dim l_DataTable As New DataTable
        Try


            Dim query As String = "SELECT * FROM PI_vwCommonColumnsForTemplateMappping WHERE ScheduleId = @ScheduleId"

            If l_DLADOConnection.OpenConnection Then
                Dim p_sqlCommand As System.Data.SqlClient.SqlCommand
                p_sqlCommand = New System.Data.SqlClient.SqlCommand(query, l_DLADOConnection.m_dbConnection)
                p_sqlCommand.CommandType = System.Data.CommandType.Text
                p_sqlCommand.Parameters.AddWithValue("@ScheduleId", scheduleId)

                'Load data to DataTable
                l_DataTable = l_DLADOConnection.ExecuteCommand(p_sqlCommand)

            End If

            Return l_DataTable

        Catch ex As Exception
            Return Nothing
        Finally
            l_DLADOConnection.CloseConnection()
        End Try

    End Function

    Public Shared Function GetRelatorioInfoByProjectId(ByVal ProjectId As Int32) As IQueryable(Of CH_dvGetColumnFromProjectForTemplateMappping)

        Dim p_Query As IQueryable(Of CH_dvGetColumnFromProjectForTemplateMappping) = From a In DataContext.CH_dvGetColumnFromProjectForTemplateMapppings
                                Where a.ProjectId = ProjectId
                          Select a


        Return p_Query

    End Function

    ''' <summary>
    ''' Any matching row counts. Two rows for the same id still return True.
    ''' </summary>
    Public Shared Function IsReportInProgress(ByVal pReportId As Integer) As Boolean
        Dim inProcessCount As Integer
        inProcessCount = (From a In DataContext.IsReportInProcesses
                          Where a.ReprotID = pReportId).Count

        If (inProcessCount > 0) Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region


#Region "Insert"
    Public Shared Function InsertReprotInProgress(ByVal pReportType As String, ByVal pReportId As Integer) As Boolean

        Dim _DataContext As BrareVio = BaseData.DataContext
        Dim p_Result As Boolean
        Dim entityIsReportInProcess As New IsReportInProcess

        ' Only the first character is stored, so a value such as "Schedule" is saved as 'S'.
        entityIsReportInProcess.ReprotType = CChar(pReportType)
        entityIsReportInProcess.ReprotID = pReportId

        _DataContext.IsReportInProcesses.InsertOnSubmit(entityIsReportInProcess)
        _DataContext.SubmitChanges()

        Return p_Result
    End Function


#End Region


#Region "Delete"
    Public Shared Function DeleteReprotInProgress(ByVal pReportId As Integer) As Boolean

        Dim _DataContext As BrareVio = DataContext
        Dim p_Result As Boolean

        Dim deleteIsReportInProcess As IsReportInProcess

        If (pReportId <> Nothing Or pReportId <> 0) Then

            ' FirstOrDefault removes at most one row. If the same id was inserted twice, one row
            ' remains and IsReportInProgress still returns True.
            deleteIsReportInProcess = (From _Data In _DataContext.IsReportInProcesses
                                     Where _Data.ReprotID = pReportId).FirstOrDefault
            If deleteIsReportInProcess IsNot Nothing Then
                _DataContext.IsReportInProcesses.DeleteOnSubmit(deleteIsReportInProcess)
            End If

            ' When no row matched, nothing is queued and this call sends no changes.
            _DataContext.SubmitChanges()

        End If

        Return p_Result

    End Function



    Public Shared Function ResetTemplateInProcess() As Boolean
        Dim _DataContext As BrareVio = DataContext
        Dim p_result As Boolean
        ' Every row is loaded with no filter and then deleted, clearing all in-progress flags for
        ' every report.
        Dim lstTemplateMergeDetails As List(Of IsReportInProcess) = _DataContext.IsReportInProcesses.ToList

        _DataContext.IsReportInProcesses.DeleteAllOnSubmit(lstTemplateMergeDetails)
        _DataContext.SubmitChanges()

        Return p_result
    End Function

#End Region


End Class

#Region " Schedule Report Sub Template Services "

Public Class DLRelatorioService
    Inherits BaseData

#Region "Select"

    Public Shared Function GetRelatorioTemplateService(ByVal pRelatorioTemplateId As Int64) As IQueryable(Of DormeVelRelatorioSubTemplateService)
        Try
            ' The query is deferred, so this Try only covers building it. Errors raised during
            ' enumeration reach the caller directly.
            Return From a In DataContext.DormeVelRelatorioSubTemplateServices
                  Where (a.RelatorioSubTemplateId = pRelatorioTemplateId)
                  Select a

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region


End Class

#End Region
