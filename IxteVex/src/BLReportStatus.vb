Imports System.Runtime.Serialization
''' <summary>
''' Holds one report status as a data-contract object and builds lists of them from
''' BralaVex.DLReportStatus for a given type of report.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLReportStatus
    Inherits BaseBusiness

    ''' <summary>
    ''' These backing fields are not serialized themselves; the DataContract serializer reads and
    ''' writes them only through the DataMember properties below.
    ''' </summary>
    Private _dbReportStatusId As Integer
    Private _dbTypeOfReport As String
    Private _dbStatusDescription As String

    <DataMember()> _
    Public Property dbReportStatusId() As Integer
        Get
            Return _dbReportStatusId
        End Get
        Set(ByVal value As Integer)
            _dbReportStatusId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTypeOfReport() As String
        Get
            Return _dbTypeOfReport
        End Get
        Set(ByVal value As String)
            _dbTypeOfReport = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStatusDescription() As String
        Get
            Return _dbStatusDescription
        End Get
        Set(ByVal value As String)
            _dbStatusDescription = value
        End Set
    End Property

    Public Shared Function GetReportStatusForTypeofReport(ByVal pTypeofReport As String) As List(Of BLReportStatus)
        ' Each returned item becomes a new object carrying only its id and description, so
        ' dbTypeOfReport stays Nothing on every result. ToList runs the query at once, so the
        ' lookup happens here rather than later.
        Return (From a In BralaVex.DLReportStatus.GetReportStatusForTypeofReport(pTypeofReport) _
                Select New BLReportStatus With {.dbReportStatusId = a.ReportStatusId, _
                                                .dbStatusDescription = a.StatusDescription}).ToList
    End Function

End Class
