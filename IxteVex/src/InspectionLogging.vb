Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex

Partial Public Class InspectionLogging
    Inherits BaseBusiness
    Private _dbID As Int64
    Private _dbProjectId_DormeVelProjectBasics As Nullable(Of Integer)
    Private _dbProjectObjectId_DormeVelProjectObjects As Nullable(Of Integer)
    Private _dbAgendamentorId_DormeVelAgendamentor As Nullable(Of Integer)
    Private _dbErrorLogTime As Nullable(Of DateTime)
    Private _dbErrorLog As String
    Private _dbIsError As Nullable(Of Boolean)
    Private _ProjectCode As String
    Private _ProjectObjectCode As String
    Private _InspectionCode As String
    Private _ClientName As String
    Private _ERPClientCode As String
    Private _ERPAddresCode As String
    Private _ERPInvoiceClientCode As String
    Private _ErpInvoiceAddressCode As String
    ''' <summary>
    ''' Starts empty so that the CaptureLog getter can report the no-error text until something is
    ''' appended.
    ''' </summary>
    Private _captureLog As String = String.Empty

    ''' <summary>
    ''' Each assignment appends to the log instead of replacing it. For example, setting "A" and
    ''' then "B" stores ",A,B", and the getter returns "A,B". If nothing was ever set, the getter
    ''' returns "No Error(Success)".
    ''' </summary>
    Public Property CaptureLog As String
        Get
            If String.IsNullOrEmpty(_captureLog) Then
                Return "No Error(Success)"
            Else
                ' Drops the leading comma that the first assignment added. Setting Nothing once
                ' stores ",", which this turns into an empty string.
                Return _captureLog.Remove(0, 1)
            End If
        End Get
        Set(ByVal value As String)
            ' Because the setter only appends, the log cannot be cleared through the property;
            ' only a new instance starts empty.
            _captureLog = _captureLog & "," & value
        End Set
    End Property

    ''' <summary>
    ''' DataMember marks the property for data-contract serialization, so it is included when the
    ''' object is serialized.
    ''' </summary>
    <DataMember()>
    Public Property dbID() As Int32
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int32)
            _dbID = value
        End Set
    End Property

#Region "Property"

    <DataMember()>
    Public Property dbIsError() As Nullable(Of Boolean)
        Get
            Return _dbIsError
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsError = value
        End Set
    End Property


    <DataMember()>
    Public Property dbProjectId_DormeVelProjectBasics() As Nullable(Of Integer)
        Get
            Return _dbProjectId_DormeVelProjectBasics
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbProjectId_DormeVelProjectBasics = value
        End Set
    End Property

    <DataMember()>
    Public Property dbProjectObjectId_DormeVelProjectObjects() As Nullable(Of Integer)
        Get
            Return _dbProjectObjectId_DormeVelProjectObjects
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbProjectObjectId_DormeVelProjectObjects = value
        End Set
    End Property

    <DataMember()>
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Nullable(Of Integer)
        Get
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property

    <DataMember()>
    Public Property dbErrorLogTime() As Nullable(Of DateTime)
        Get
            Return _dbErrorLogTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbErrorLogTime = value
        End Set
    End Property

    <DataMember()>
    Public Property dbErrorLog() As String
        Get
            Return _dbErrorLog
        End Get
        Set(ByVal value As String)
            _dbErrorLog = value
        End Set
    End Property

    <DataMember()>
    Public Property ERPClientCode() As String
        Get
            Return _ERPClientCode
        End Get
        Set(ByVal value As String)
            _ERPClientCode = value
        End Set
    End Property

    <DataMember()>
    Public Property ClientName() As String
        Get
            Return _ClientName
        End Get
        Set(ByVal value As String)
            _ClientName = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectCode() As String
        Get
            Return _ProjectCode
        End Get
        Set(ByVal value As String)
            _ProjectCode = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectObjectCode() As String
        Get
            Return _ProjectObjectCode
        End Get
        Set(ByVal value As String)
            _ProjectObjectCode = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionCode() As String
        Get
            Return _InspectionCode
        End Get
        Set(ByVal value As String)
            _InspectionCode = value
        End Set
    End Property

    <DataMember()>
    Public Property ErpInvoiceAddressCode() As String
        Get
            Return _ErpInvoiceAddressCode
        End Get
        Set(ByVal value As String)
            _ErpInvoiceAddressCode = value
        End Set
    End Property

    <DataMember()>
    Public Property ERPInvoiceClientCode() As String
        Get
            Return _ERPInvoiceClientCode
        End Get
        Set(ByVal value As String)
            _ERPInvoiceClientCode = value
        End Set
    End Property

    <DataMember()>
    Public Property ERPAddresCode() As String
        Get
            Return _ERPAddresCode
        End Get
        Set(ByVal value As String)
            _ERPAddresCode = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns one page of log entries for the date range and error flag, plus the total count
    ''' before paging. pageIndex is zero-based: with pageIndex 2 and pageSize 10, twenty rows are
    ''' skipped and rows 21 to 30 are returned. In Visual Basic, a filterContition of Nothing also
    ''' equals String.Empty, so it takes the unfiltered branch.
    ''' </summary>
    Public Function GetInspectorLoggingDetailsPaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String,
                                                     ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal IsError As Boolean) As List(Of InspectionLogging)
        If filterContition = String.Empty Then
            recordCount = GetInspectorLoggingDetails(InspectionFromDate, InspectionToDate, IsError).Count
            Return GetInspectorLoggingDetails(InspectionFromDate, InspectionToDate, IsError).Skip(pageIndex * pageSize).Take(pageSize).ToList
        Else
            ' The filter is a System.Linq.Dynamic.Core expression string parsed at run time. An
            ' invalid expression throws here, and this method does not catch it. The count is
            ' taken after filtering, so recordCount matches the filtered set and not the whole
            ' date range.
            recordCount = GetInspectorLoggingDetails(InspectionFromDate, InspectionToDate, IsError).Where(filterContition).Count
            Return GetInspectorLoggingDetails(InspectionFromDate, InspectionToDate, IsError).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList
        End If
    End Function

    ''' <summary> Insert Logging details.</summary>
    ''' <param name="projectId">Integer: ProjectId.</param>
    ''' <param name="projectObjectId">Integer: ProjectObjectId.</param>
    ''' <param name="inspectionId">Integer: InspectionId.</param>
    ''' <returns>void: void.</returns>
    Public Sub SaveInspectionLog(ByVal projectId As Integer?, ByVal projectObjectId As Integer?, ByVal inspectionId As Integer?, IsError As Boolean)
        ' Any failure, including one in SubmitChanges, is logged and swallowed, so the caller
        ' cannot tell whether the row was written.
        Try
            Using dbContext As New BrareVio
                Dim errorLog As New BralaVex.PI_Inspection_Logging
                errorLog.ProjectId_DormeVelProjectBasics = projectId
                errorLog.ProjectObjectId_DormeVelProjectObjects = projectObjectId
                errorLog.AgendamentorId_DormeVelAgendamentor = inspectionId
                ' Stores the joined text from the CaptureLog getter, so an instance that captured
                ' nothing records "No Error(Success)".
                errorLog.ErrorLog = CaptureLog
                errorLog.ErrorLogTime = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)
                ' IsError is taken from the argument rather than worked out from the captured
                ' text, so both can be stored independently.
                errorLog.IsError = IsError
                dbContext.PI_Inspection_Loggings.InsertOnSubmit(errorLog)
                ' Each call inserts exactly one new row; earlier rows for the same ids are left
                ' untouched.
                dbContext.SubmitChanges()
            End Using
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary> Update Logging status.</summary>
    ''' <param name="inspectionId">Integer: InspectionId.</param>
    ''' <returns>void: void.</returns>
    Public Sub UpdateErrorLogStatus(ByVal inspectionId As Integer?)
        Try
            Using dbContext As New BrareVio
                ' Selects every log row whose schedule id is set and equals inspectionId. Rows
                ' with no schedule id are excluded by the HasValue test.
                Dim errorLog = (From a In dbContext.PI_Inspection_Loggings
                                Where a.AgendamentorId_DormeVelAgendamentor.HasValue AndAlso a.AgendamentorId_DormeVelAgendamentor = inspectionId).Select(Function(a) a)
                For Each entity In errorLog
                    ' Rows are kept and only their flag is cleared, so the logged text stays
                    ' available. If no row matches, SubmitChanges has nothing to write.
                    entity.IsError = False
                Next
                dbContext.SubmitChanges()
            End Using

        Catch ex As Exception
            ' As with inserts, update failures are logged and swallowed, and nothing is reported
            ' back to the caller.
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
    End Sub
End Class
