' Groups inspection totals and counts bucketed by critical result into a data-contract object. It
' computes nothing, and nothing here checks that completed plus pending equals the total.
Imports System.Runtime.Serialization


<Serializable()>
    <DataContract()> _
Public Class LVReportPercentage
#Region "Public Properties"
        <DataMember()> _
        Public Property TotalInspection() As Integer
        <DataMember()> _
        Public Property CompletedInspection() As Integer
        <DataMember()> _
        Public Property PendingInspection() As Integer
        ''' <summary>
        ''' Non-nullable, so a count that is never set serializes as 0.
        ''' </summary>
        <DataMember()> _
        Public Property CriticalResultZero() As Integer
        <DataMember()> _
        Public Property CriticalResultOne() As Integer
        <DataMember()> _
        Public Property CriticalResultTwoMore() As Integer
#End Region

    End Class
