' Builds report rows from inspector device logs joined to employee records over a whole-day date
' range. The shared GetInspectionTrackingList composes the query and returns it unexecuted, and
' the instance methods add an optional string filter and then page it, count it or return it whole
' for export. With EmployeeId 0 each inspector is reduced to their latest log; otherwise only that
' inspector's logs are kept, newest first. The class is both the row type the queries project into
' and the holder of the methods, so callers create an empty instance to run a report.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization

<Serializable()> _
<DataContract()> _
Public Class BLInspectionTrackingReport
    Inherits BaseBusiness
#Region "Variables"
    Dim _EmployeeId As Int64
    Dim _LogId As Int64
    Dim _InspectorName As String
    ''' <summary>
    ''' Backs LastLoggedDate and is nullable to match the log's LogTime, which the query reads
    ''' through .Value.
    ''' </summary>
    Dim _LastLoggedIndate As Date?
    Dim _Address As String
    ''' <summary>
    ''' Both coordinates are declared nullable on one line, while the projections assign them
    ''' through CDec.
    ''' </summary>
    Dim _Latitude, _Longitude As Decimal?
    Dim _InspectionCode As String
#End Region

#Region "Properties"
    Public Property EmployeeId() As Int64
        Get
            Return _EmployeeId
        End Get
        Set(ByVal value As Int64)
            _EmployeeId = value
        End Set
    End Property

    ''' <summary>
    ''' Carries the device log's ID, so a row identifies one log entry rather than one inspector.
    ''' </summary>
    Public Property Logid() As Int64
        Get
            Return _LogId
        End Get
        Set(ByVal value As Int64)
            _LogId = value
        End Set
    End Property

    Public Property InspectorName() As String
        Get
            Return _InspectorName
        End Get
        Set(ByVal value As String)
            _InspectorName = value
        End Set
    End Property

    Public Property LastLoggedDate() As Date?
        Get
            Return _LastLoggedIndate
        End Get
        Set(ByVal value As Date?)
            _LastLoggedIndate = value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return _Address
        End Get
        Set(ByVal value As String)
            _Address = value
        End Set
    End Property

    Public Property Latitude() As Decimal?
        Get
            Return _Latitude
        End Get
        Set(ByVal value As Decimal?)
            _Latitude = value
        End Set
    End Property

    Public Property Longitude() As Decimal?
        Get
            Return _Longitude
        End Get
        Set(ByVal value As Decimal?)
            _Longitude = value
        End Set
    End Property

    Public Property InspectionCode() As String
        Get
            Return _InspectionCode
        End Get
        Set(ByVal value As String)
            _InspectionCode = value
        End Set
    End Property

#End Region

#Region "Methods"


    ''' <summary>
    ''' pageIndex is zero-based, so pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21
    ''' to 30. recordCount is passed ByRef and receives the size of the whole filtered set, not the
    ''' page. A non-empty filterContition is a System.Linq.Dynamic.Core expression string evaluated
    ''' against the report properties.
    ''' </summary>
    Public Function GetInspectionTrackingList(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal EmployeeId As Int64, ByVal loggedDate As String) As List(Of BLInspectionTrackingReport)
        Dim result As List(Of BLInspectionTrackingReport)
        If filterContition = String.Empty Then
            ' The query is built twice, once for the page and once for the count. Each call opens
            ' its own data context. With EmployeeId 0 no Order By is applied before Skip/Take, so
            ' page order is left to the provider.
            result = GetInspectionTrackingList(InspectionFromDate, InspectionToDate, EmployeeId, loggedDate).Skip(pageIndex * pageSize).Take(pageSize).ToList
            recordCount = GetInspectionTrackingList(InspectionFromDate, InspectionToDate, EmployeeId, loggedDate).Distinct.Count
        Else
            ' The dynamic filter is applied before Skip/Take, so paging runs over the filtered
            ' rows.
            result = GetInspectionTrackingList(InspectionFromDate, InspectionToDate, EmployeeId, loggedDate).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
            recordCount = GetInspectionTrackingList(InspectionFromDate, InspectionToDate, EmployeeId, loggedDate).Where(filterContition).Distinct.Count
        End If
        Return result
    End Function

    ''' <summary>
    ''' Gives the same rows as the paged method, filtered but not paged, and does not return a
    ''' count.
    ''' </summary>
    Public Function GetExcelDataInspectionTracking(filterContition As String, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal EmployeeId As Int64, ByVal loggedDate As String) As List(Of BLInspectionTrackingReport)
        Dim result As List(Of BLInspectionTrackingReport)
        If filterContition = String.Empty Then
            result = GetInspectionTrackingList(InspectionFromDate, InspectionToDate, EmployeeId, loggedDate).ToList
        Else
            result = GetInspectionTrackingList(InspectionFromDate, InspectionToDate, EmployeeId, loggedDate).Where(filterContition).ToList
        End If
        Return result
    End Function
    Public Shared Function GetInspectionTrackingList(ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal EmployeeId As Int64, ByVal loggedDate As String) As IQueryable(Of BLInspectionTrackingReport)
        ' A new context is created per call, and the query returned is still bound to it.
        Dim Db As New BralaVex.BrareVio()
        ' The range covers whole days: from midnight of the from-date up to, but not including,
        ' midnight after the to-date.
        Dim InspectionTrackingList = From Dl In Db.PI_DeviceLoggings
                                     Join EB In Db.DormeVelEmployeeBasics On Dl.EmployeeId_DormeVelEmployeebasics Equals EB.EmployeeId
                                     Where (Dl.LogTime >= InspectionFromDate AndAlso Dl.LogTime < InspectionToDate.AddDays(1))
        ' An EmployeeId of 0 means no inspector was selected.
        If EmployeeId = 0 Then
            ' First takes one log per inspector at the latest LogTime, so two logs tied at that
            ' time give just one of them.
            Dim query = From i In InspectionTrackingList
                        Group i By i.Dl.EmployeeId_DormeVelEmployeebasics Into g = Group
                        Select g.First(Function(i) i.Dl.LogTime = g.Max(Function(o) o.Dl.LogTime))

            ' Re-wraps the grouped result so that later steps can keep composing on
            ' InspectionTrackingList.
            InspectionTrackingList = From Val In query.AsQueryable
        Else
            ' Newest logs come first, so page 0 holds the most recent entries of that inspector.
            InspectionTrackingList = (From val In InspectionTrackingList Where (val.Dl.EmployeeId_DormeVelEmployeebasics = EmployeeId) Order By val.Dl.LogTime Descending)
        End If
        ' The date filter runs after the per-inspector reduction, so with EmployeeId 0 it keeps
        ' only inspectors whose latest log falls on loggedDate. It does not find their latest log
        ' on that day.
        If Not loggedDate = String.Empty Then
            ' loggedDate is parsed with Convert.ToDateTime, and only the calendar date is
            ' compared, so the time of day is ignored.
            InspectionTrackingList = (From val In InspectionTrackingList Where val.Dl.LogTime.Value.Date = Convert.ToDateTime(loggedDate).Date)
        End If
        Return (From items In InspectionTrackingList
                Select New BLInspectionTrackingReport With {
                    .EmployeeId = items.EB.EmployeeId,
                    .InspectorName = items.EB.EmployeeName,
                        .Logid = items.Dl.ID,
                    .LastLoggedDate = items.Dl.LogTime,
                    .Latitude = CDec(items.Dl.Lattitude),
                    .InspectionCode = items.Dl.InspectionCode,
                    .Longitude = CDec(items.Dl.Longitude)
                    }).AsQueryable
    End Function

    ''' <summary>
    ''' Follows the same steps as the shared query builder but has no loggedDate filter, and it is
    ''' an instance method.
    ''' </summary>
    Public Function GetInspectionTrackingExcelList(ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal EmployeeId As Int64) As IQueryable(Of BLInspectionTrackingReport)


        Dim Db As New BralaVex.BrareVio()
        Dim InspectionTrackingList = From Dl In Db.PI_DeviceLoggings
                                     Join EB In Db.DormeVelEmployeeBasics On Dl.EmployeeId_DormeVelEmployeebasics Equals EB.EmployeeId
                                     Where (Dl.LogTime >= InspectionFromDate AndAlso Dl.LogTime < InspectionToDate.AddDays(1))
        ' Matches the shared builder: an EmployeeId of 0 reduces the logs to each inspector's
        ' latest.
        If EmployeeId = 0 Then

            Dim query = From i In InspectionTrackingList
                        Group i By i.Dl.EmployeeId_DormeVelEmployeebasics Into g = Group
                        Select g.First(Function(i) i.Dl.LogTime = g.Max(Function(o) o.Dl.LogTime))

            InspectionTrackingList = From Val In query.AsQueryable

        Else
            InspectionTrackingList = (From val In InspectionTrackingList Where (val.Dl.EmployeeId_DormeVelEmployeebasics = EmployeeId) Order By val.Dl.LogTime Descending)
        End If

        ' Projects into the same row shape as the shared builder, so the two outputs can be used
        ' interchangeably.
        Return (From items In InspectionTrackingList
                Select New BLInspectionTrackingReport With {
                    .EmployeeId = items.EB.EmployeeId,
                    .InspectorName = items.EB.EmployeeName,
                        .Logid = items.Dl.ID,
                    .LastLoggedDate = items.Dl.LogTime,
                    .Latitude = CDec(items.Dl.Lattitude),
                    .InspectionCode = items.Dl.InspectionCode,
                    .Longitude = CDec(items.Dl.Longitude)
                    }).AsQueryable
    End Function

#End Region

End Class
