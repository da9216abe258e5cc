' Collects dashboard figures for a filtered period into a serializable data contract and builds
' them in one call. GetDashboardDetails opens one BrareVio context and takes the totals and status
' lists from GetProjectStatus. It then adds the client total from ClientsCreatedTotal, using the
' same filters. Finally it turns the project, inspection and inspection-result status lists into
' one-row chart series. Each chart needs its status list filled first, with at least three
' entries, and any failure along the way is logged and returned as Nothing instead of an
' exception.
Imports BralaVex
Imports System.Runtime.Serialization
Imports SHLOK.Utilities

<DataContract()>
Partial Public Class BLDashboardDetails
    Inherits BaseBusiness

    Private _totalProjectCreated As Integer
    Private _totalClientsCreated As Integer
    Private _totalInspectionClosed As Integer
    Private _closedInspectionsInspectorCount As Integer
    ''' <summary>
    ''' Averages and invoice values are Decimal so fractional results survive, while the counts
    ''' above are whole numbers.
    ''' </summary>
    Private _closedInspectionsAverageperInspector As Decimal
    Private _invoiceTotalValue As Decimal
    Private _invoiceTotalAverageValue As Decimal
    ''' <summary>
    ''' Each status list with a matching chart list is the source for that chart: PrepareChartData
    ''' derives the chart from it, so the chart is only valid after its status list is set.
    ''' InspectionRequestTypeStatus has no chart counterpart.
    ''' </summary>
    Private _projectStatus As List(Of DashboardStatus)
    Private _projectStatusChart As List(Of DashboardStatusChartData)
    Private _inspectionStatus As List(Of DashboardStatus)
    Private _inspectionStatusChart As List(Of DashboardStatusChartData)
    Private _inspectionRequestTypeStatus As List(Of DashboardStatus)
    Private _inspectionResultStatus As List(Of DashboardStatus)
    Private _inspectionResultStatusChart As List(Of DashboardStatusChartData)

    ''' <summary>
    ''' Leaves every field at its default, zero for counts and Nothing for lists, until a caller
    ''' assigns it.
    ''' </summary>
    Public Sub New()

    End Sub

    <DataMember()>
    Public Property TotalProjectCreated As Integer
        Get
            Return _totalProjectCreated
        End Get
        Set(value As Integer)
            _totalProjectCreated = value
        End Set
    End Property

    ''' <summary>
    ''' The serialized member takes the property name, singular TotalClientCreated, although the
    ''' backing field is plural.
    ''' </summary>
    <DataMember()>
    Public Property TotalClientCreated As Integer
        Get
            Return _totalClientsCreated
        End Get
        Set(value As Integer)
            _totalClientsCreated = value
        End Set
    End Property

    <DataMember()>
    Public Property TotalInspectionClosed As Integer
        Get
            Return _totalInspectionClosed
        End Get
        Set(value As Integer)
            _totalInspectionClosed = value
        End Set
    End Property

    <DataMember()>
    Public Property ClosedInspectionsInspectorCount As Integer
        Get
            Return _closedInspectionsInspectorCount
        End Get
        Set(value As Integer)
            _closedInspectionsInspectorCount = value
        End Set
    End Property

    <DataMember()>
    Public Property ClosedInspectionsAverageperInspector As Decimal
        Get
            Return _closedInspectionsAverageperInspector
        End Get
        Set(value As Decimal)
            _closedInspectionsAverageperInspector = value
        End Set
    End Property

    <DataMember()>
    Public Property InvoiceTotalValue As Decimal
        Get
            Return _invoiceTotalValue
        End Get
        Set(value As Decimal)
            _invoiceTotalValue = value
        End Set
    End Property

    <DataMember()>
    Public Property InvoiceTotalAverageValue As Decimal
        Get
            Return _invoiceTotalAverageValue
        End Get
        Set(value As Decimal)
            _invoiceTotalAverageValue = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectStatus As List(Of DashboardStatus)
        Get
            Return _projectStatus
        End Get
        Set(value As List(Of DashboardStatus))
            _projectStatus = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectStatusChart As List(Of DashboardStatusChartData)
        Get
            Return _projectStatusChart
        End Get
        Set(value As List(Of DashboardStatusChartData))
            _projectStatusChart = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionStatus As List(Of DashboardStatus)
        Get
            Return _inspectionStatus
        End Get
        Set(value As List(Of DashboardStatus))
            _inspectionStatus = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionStatusChart As List(Of DashboardStatusChartData)
        Get
            Return _inspectionStatusChart
        End Get
        Set(value As List(Of DashboardStatusChartData))
            _inspectionStatusChart = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionRequestTypeStatus As List(Of DashboardStatus)
        Get
            Return _inspectionRequestTypeStatus
        End Get
        Set(value As List(Of DashboardStatus))
            _inspectionRequestTypeStatus = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionResultStatus As List(Of DashboardStatus)
        Get
            Return _inspectionResultStatus
        End Get
        Set(value As List(Of DashboardStatus))
            _inspectionResultStatus = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionResultStatusChart As List(Of DashboardStatusChartData)
        Get
            Return _inspectionResultStatusChart
        End Get
        Set(value As List(Of DashboardStatusChartData))
            _inspectionResultStatusChart = value
        End Set
    End Property


    Public Function GetDashboardDetails(ByVal isScheduleDate As Boolean,
                                        ByVal technicianId As Integer,
                                        ByVal dateFrom As DateTime,
                                        ByVal dateTo As DateTime,
                                        ByVal productId As Integer,
                                        ByVal workshopId As Long,
                                        ByVal delegationAddressId As Long) As BLDashboardDetails
        Try
            Dim db As New BrareVio
            Dim dashboard As New BLDashboardDetails
            ' The instance created just above is replaced by this result, so every figure not set
            ' below comes from GetProjectStatus. If it returns Nothing, the next line throws and
            ' the catch turns the whole call into Nothing.
            dashboard = GetProjectStatus(db, isScheduleDate, technicianId, dateFrom, dateTo, productId, workshopId, delegationAddressId)
            ' Only the client total is set here, with the same filters as the project status query
            ' minus isScheduleDate.
            dashboard.TotalClientCreated = ClientsCreatedTotal(db, technicianId, dateFrom, dateTo, productId, workshopId, delegationAddressId)
            ' These three charts are built after GetProjectStatus because they read the lists it
            ' filled; a Nothing list or one with fewer than three entries throws and ends in the
            ' catch below.
            dashboard.ProjectStatusChart = PrepareChartData(dashboard.ProjectStatus)
            dashboard.InspectionStatusChart = PrepareChartData(dashboard.InspectionStatus)
            dashboard.InspectionResultStatusChart = PrepareChartData(dashboard.InspectionResultStatus)
            Return dashboard
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLDashboardDetails Class in DashboardDetails()" & ex.Message, String.Empty)
            ' Callers must check for Nothing, since no partial dashboard is returned on failure.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds a single chart row whose Value1, Value2 and Value3 hold the Percentage of the first
    ''' three list entries in list order; entries past the third are ignored.
    ''' </summary>
    Private Function PrepareChartData(ByVal lstStatus As List(Of DashboardStatus)) As List(Of DashboardStatusChartData)
        Dim status As New DashboardStatusChartData
        Dim listStatus As New List(Of DashboardStatusChartData)
        ' A blank description gives the single row an empty label rather than Nothing.
        status.Description = " "
        status.Value1 = lstStatus(0).Percentage
        status.Value2 = lstStatus(1).Percentage
        status.Value3 = lstStatus(2).Percentage
        listStatus.Add(status)
        Return listStatus
    End Function

    ''' <summary>
    ''' Parameters are Object, so the comparisons and arithmetic are resolved at run time on
    ''' whatever numeric values are passed.
    ''' </summary>
    Private Function PrepareRequestTypePercentage(totalCount As Object, groupCount As Object) As Integer
        ' A zero or negative total or group yields 0, which also avoids dividing by zero.
        If totalCount > 0 AndAlso groupCount > 0 Then
            ' CInt rounds half to even. For example, total 8 and group 3 give 12.5 × 3 = 37.5,
            ' which rounds to 38. Total 8 and group 1 give 12.5, which rounds to 12.
            Return CInt(CDbl((100 / totalCount) * groupCount))
        Else
            Return 0
        End If
    End Function

End Class
