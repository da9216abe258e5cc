' One year-and-month row of Plans, Excecution and ReportGenerated values, all stored as strings
' exactly as assigned.
Imports System.Runtime.Serialization

Public Class ExportExcelReportGeneratedCount
    <DataMember()>
    Public Property year As String
    <DataMember()>
    Public Property Month As String
    <DataMember()>
    Public Property Plans As String
    <DataMember()>
    Public Property Excecution As String
    <DataMember()>
    Public Property ReportGenerated As String
End Class
