' Stores report service records and loads certificate and report data for one checklist execution
' as DataTables. Each method works inside a Using block over BaseData.DataContext, so the context
' is disposed when the block ends.
Imports System.Linq


Public Class DLWelmeriaReportService
    Inherits BaseData

    Public Shared Function insertWelmeriaReportService(ByVal objBlWelmeriaReportService As WelmeriaReportService) As Long
        Using db As BrareVio = BaseData.DataContext
            db.WelmeriaReportServices.InsertOnSubmit(objBlWelmeriaReportService)
            db.SubmitChanges()
            ' Read after SubmitChanges, so a database-generated ReportServiceId is what is
            ' returned.
            Return objBlWelmeriaReportService.ReportServiceId
        End Using
    End Function
    '''<summary>
    '''Get data for certificate
    '''</summary>
    '''<returns>Certificate Data</returns>
    Public Function GetSPFTCertificateData(scheduleId As Integer) As DataTable
        Dim CheckListCertificateData As DataTable = New DataTable()
        Using db As BrareVio = BaseData.DataContext
            ' The conversion happens inside the Using block, before the context is disposed; the
            ' empty DataTable created above is replaced by its result.
            CheckListCertificateData = WELMERIADataConvert.ToDataTable((From cer In db.VW_CertificateDatas
                                                                    Where cer.executionId = scheduleId).AsQueryable())
        End Using
        Return CheckListCertificateData
    End Function
    '''<summary>
    '''Get data for Report
    '''</summary>
    '''<returns>Report Data</returns>
    Public Function GetDataForReport(scheduleId As Integer) As DataTable
        Dim dtReportBaseLine As DataTable = New DataTable()
        Using db As BrareVio = BaseData.DataContext
            ' Rows are matched on CheckListExecutionId, while the certificate query matches
            ' executionId, both against the same scheduleId.
            dtReportBaseLine = WELMERIADataConvert.ToDataTable((From rpt In db.PI_vwCommonColumnsForTemplateMapppings
                                                            Where rpt.CheckListExecutionId = scheduleId).AsQueryable())
        End Using
        Return dtReportBaseLine
    End Function

End Class
