' Defines BLProjectsList, a BLProjects subclass whose DataMember properties carry one row of a
' project, inspection-object and schedule grid, including cancellation reasons, address parts,
' prices and closure data. The shared list methods build a base query through
' GetProjectScheduleData, GetProjectClosdeData or GetProjectChangeInspector. They can narrow that
' query with a System.Linq.Dynamic.Core string condition, then return one page and report a total
' through a ByRef recordCount. The count methods rerun the same base query and count distinct
' project, project-object or schedule IDs, so a caller must pass identical filter arguments to the
' list and count calls for the figures to agree. GetCountProject and GetCountProjectObject query
' DormeVelProjectObjects and DormeVelAgendamentors directly, and every method that uses a BrareVio
' context opens and disposes it within the call.
Imports BralaVex
Imports System.Runtime.Serialization

Imports System.Linq.Dynamic.Core
Partial Public Class BLProjectsList
    Inherits BLProjects

    ''' <summary>
    ''' Empty parameterless constructor; every default comes from the initializers on the field
    ''' declarations, such as empty address parts and zero cancellation IDs.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Backing fields for ScheduleDate, RequerenteNome, ScheduleStatus, Processo, Inspector,
    ''' AgenCode and ProjectObjectID, whose properties are declared further down the class.
    ''' </summary>
    Private _ScheduleDate As DateTime?
    Private _RequerenteNome As String
    Private _ScheduleStatus As String
    Private _Processo As String
    Private _Inspector As String
    Private _AgenCode As String
    Private _ProjectObjectID As Long
    <DataMember> _
  Public Property CancelledReasonProjectBasis As String
        Get
            Return _CancelledReasonProjectBasis
        End Get
        Set(ByVal value As String)
            _CancelledReasonProjectBasis = value
        End Set
    End Property
    Private _CancelledReasonProjectBasis As String
    Private _dbClientId As Long
    <DataMember> _
  Public Property dbClientId As Long
        Get
            Return _dbClientId
        End Get
        Set(ByVal value As Long)
            _dbClientId = value
        End Set
    End Property

    <DataMember> _
  Public Property dbConsumerNo As String
        Get
            Return _dbConsumerNo
        End Get
        Set(ByVal value As String)
            _dbConsumerNo = value
        End Set
    End Property
    Private _dbConsumerNo As String
    <DataMember> _
    Public Property dbSupplierNo As String
        Get
            Return _dbSupplierNo
        End Get
        Set(ByVal value As String)
            _dbSupplierNo = value
        End Set
    End Property
    Private _dbSupplierNo As String
    ''' <summary>
    ''' Backs the ProjectObjectCode property declared further down.
    ''' </summary>
    Private _projectObjectCode As String
    <DataMember> _
 Public Property dbContactName As String
        Get
            Return _dbContactName
        End Get
        Set(ByVal value As String)
            _dbContactName = value
        End Set
    End Property
    Private _dbContactName As String
    <DataMember> _
    Public Property dbRegion As String
        Get
            Return _dbRegion
        End Get
        Set(ByVal value As String)
            _dbRegion = value
        End Set
    End Property

    Private _dbRegion As String
    <DataMember> _
    Public Property CancelledReasonProjects As String
        Get
            Return _CancelledReasonProjects
        End Get
        Set(ByVal value As String)
            _CancelledReasonProjects = value
        End Set
    End Property
    Private _CancelledReasonProjects As String


    <DataMember> _
    Public Property CancelledReasonAgendamentor As String
        Get
            Return _CancelledReasonAgendamentor
        End Get
        Set(ByVal value As String)
            _CancelledReasonAgendamentor = value
        End Set
    End Property
    Private _CancelledReasonAgendamentor As String


    <DataMember> _
    Public Property InspectionDate As Nullable(Of DateTime)
        Get
            Return _InspectionDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _InspectionDate = value
        End Set
    End Property
    Private _InspectionDate As Nullable(Of DateTime)

    <DataMember> _
 Public Property dbID_Establishment_InvoiceAddress As Nullable(Of Long)
        Get
            Return _dbID_Establishment_InvoiceAddress
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_Establishment_InvoiceAddress = value
        End Set
    End Property
    Private _dbID_Establishment_InvoiceAddress As Nullable(Of Long)

    <DataMember> _
  Public Property ChecklistId As Nullable(Of Long)
        Get
            Return _ChecklistId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ChecklistId = value
        End Set
    End Property
    Private _ChecklistId As Nullable(Of Long)

    <DataMember> _
 Public Property ParentAgnedamentorId As Nullable(Of Long)
        Get
            Return _ParentAgnedamentorId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ParentAgnedamentorId = value
        End Set
    End Property
    Private _ParentAgnedamentorId As Nullable(Of Long)
    <DataMember> _
    Public Property ParentAgendmentorCode As String
        Get
            Return _ParentAgendmentorCode
        End Get
        Set(ByVal value As String)
            _ParentAgendmentorCode = value
        End Set
    End Property
    Private _ParentAgendmentorCode As String

    <DataMember> _
    Public Property ScheduleDate As Nullable(Of DateTime)

        Get
            Return _ScheduleDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ScheduleDate = value
        End Set
    End Property
    <DataMember> _
   Public Property PBCreationdate As Nullable(Of DateTime)
        Get
            Return _PBCreationdate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _PBCreationdate = value
        End Set
    End Property
    Private _PBCreationdate As Nullable(Of DateTime)
    <DataMember> _
   Public Property POStartDate As Nullable(Of DateTime)
        Get
            Return _POStartDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _POStartDate = value
        End Set
    End Property
    Private _POStartDate As Nullable(Of DateTime)
    <DataMember> _
    Public Property AgenCode As String
        Get
            Return _AgenCode
        End Get
        Set(ByVal value As String)
            _AgenCode = value
        End Set
    End Property

    <DataMember> _
    Public Property Processo As String
        Get
            Return _Processo
        End Get
        Set(ByVal value As String)
            _Processo = value
        End Set
    End Property
    <DataMember> _
    Public Property GoObjectType As String
        Get
            Return _GoObjectType
        End Get
        Set(ByVal value As String)
            _GoObjectType = value
        End Set
    End Property
    Private _GoObjectType As String


    <DataMember> _
    Public Property Inspector As String
        Get
            Return _Inspector
        End Get
        Set(ByVal value As String)
            _Inspector = value
        End Set
    End Property
    <DataMember> _
    Public Property RequerenteNome As String
        Get
            Return _RequerenteNome
        End Get
        Set(ByVal value As String)

            _RequerenteNome = value
        End Set
    End Property
    <DataMember> _
    Public Property ScheduleStatus As String
        Get
            Return _ScheduleStatus
        End Get
        Set(ByVal value As String)
            _ScheduleStatus = value
        End Set
    End Property

    ''' <summary>
    ''' GetProjectObjectsCount counts the distinct values of this ID.
    ''' </summary>
    <DataMember> _
    Public Property ProjectObjectID() As Long

        Get
            Return _ProjectObjectID
        End Get
        Set(ByVal value As Long)
            _ProjectObjectID = value
        End Set
    End Property

    <DataMember> _
    Public Property dbPrice() As Nullable(Of Decimal)
        Get
            Return _dbPrice
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbPrice = value
        End Set
    End Property
    Private _dbPrice As Nullable(Of Decimal)


    <DataMember> _
    Public Property dbVATPercent() As Nullable(Of Decimal)
        Get
            Return _dbVATPercent
        End Get
        Set(ByVal value As Nullable(Of Decimal))

            _dbVATPercent = value
        End Set
    End Property
    Private _dbVATPercent As Nullable(Of Decimal)

    <DataMember> _
    Public Property ProjectObjectCode As String
        Get
            Return _projectObjectCode
        End Get
        Set(ByVal value As String)

            _projectObjectCode = value
        End Set
    End Property

    ''' <summary>
    ''' Auto-implemented, so it starts at 0 like any Long.
    ''' </summary>
    <DataMember> _
    Public Property ProjectServiceID As Long


    ''' <summary>
    ''' GetProjectObjectSchedulesCount counts the distinct values of this nullable ID over the same
    ''' base query the list uses.
    ''' </summary>
    <DataMember> _
    Public Property ScheduleID As Nullable(Of Long)

    <DataMember> _
     Public Property ExecutionID As Nullable(Of Long)

    <DataMember()> _
        Public Property dbAddressResult() As String
        Get
            Return _dbAddressResult
        End Get
        Set(ByVal value As String)

            _dbAddressResult = value

        End Set
    End Property
    Private _dbAddressResult As String
    ''' <summary>
    ''' Backs Id_Employeebasic_Salesman and starts as Nothing, so a new row has no salesman ID until
    ''' one is assigned.
    ''' </summary>
    Private _Id_Employeebasic_Salesman As Integer? = Nothing

    ''' <summary>
    ''' The setter maps Nothing to an empty string, and the field starts as String.Empty, so the
    ''' getter never returns Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbDoorno() As String
        Set(ByVal value As String)
            ' In Visual Basic, comparing a String to Nothing with = treats Nothing as an empty
            ' string, so this branch runs for both Nothing and ""; either way the field ends up
            ' "".
            If value = Nothing Then
                _dbDoorno = ""
            Else
                _dbDoorno = value
            End If
        End Set
        Get
            Return _dbDoorno
        End Get
    End Property
    ''' <summary>
    ''' Same rule as dbDoorno: Nothing or "" is stored as "", so the getter never returns Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property dbFloor() As String
        Set(ByVal value As String)
            If value = Nothing Then
                _dbFloor = ""
            Else
                _dbFloor = value
            End If
        End Set
        Get
            Return _dbFloor
        End Get
    End Property
    ''' <summary>
    ''' Same rule as dbDoorno and dbFloor: Nothing or "" is stored as "".
    ''' </summary>
    <DataMember()> _
    Public Property dbBlock() As String
        Set(ByVal value As String)
            If value = Nothing Then
                _dbBlock = ""
            Else
                _dbBlock = value
            End If
        End Set
        Get
            Return _dbBlock
        End Get
    End Property


    ''' <summary>
    ''' These start as String.Empty, so dbDoorno, dbFloor and dbBlock read "" even before their
    ''' setters run.
    ''' </summary>
    Private _dbDoorno As String = String.Empty
    Private _dbFloor As String = String.Empty
    Private _dbBlock As String = String.Empty
    Private _string1 As String

    <DataMember> _
  Public Property ProjectCancelledID() As Nullable(Of Long)
        Get
            Return _ProjectCancelledID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ProjectCancelledID = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as a Nullable holding 0, not Nothing, so HasValue is already True on a new row and
    ''' only an explicit assignment of Nothing clears it.
    ''' </summary>
    Private _ProjectCancelledID As Nullable(Of Long) = New Nullable(Of Long)(0)

    <DataMember> _
  Public Property ProjectObjectCancelled() As Nullable(Of Long)
        Get
            Return _ProjectObjectCancelled
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ProjectObjectCancelled = value
        End Set
    End Property
    ''' <summary>
    ''' Same default as ProjectCancelledID: a Nullable holding 0, with HasValue True.
    ''' </summary>
    Private _ProjectObjectCancelled As Nullable(Of Long) = New Nullable(Of Long)(0)

    <DataMember> _
    Public Property ScheduleCancelled() As Nullable(Of Long)
        Get
            Return _ScheduleCancelled
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ScheduleCancelled = value
        End Set
    End Property
    ''' <summary>
    ''' Same default as ProjectCancelledID: a Nullable holding 0, with HasValue True.
    ''' </summary>
    Private _ScheduleCancelled As Nullable(Of Long) = New Nullable(Of Long)(0)

    <DataMember> _
    Public Property dbResult() As String
        Get
            Return _dbResult
        End Get
        Set(ByVal value As String)
            _dbResult = value
        End Set
    End Property
    Private _dbResult As String

    <DataMember> _
    Public Property Refrencia() As String
        Get
            Return _Refrencia
        End Get
        Set(ByVal value As String)
            _Refrencia = value
        End Set
    End Property
    Private _Refrencia As String

    <DataMember> _
    Public Property NIFValue As String
        Get
            Return _NIFValue
        End Get
        Set(ByVal value As String)
            _NIFValue = value
        End Set
    End Property
    Private _NIFValue As String

    <DataMember> _
    Public Property BrandValue As String
        Get
            Return _ModelValue
        End Get
        Set(ByVal value As String)
            _ModelValue = value
        End Set
    End Property
    Private _ModelValue As String
    <DataMember> _
        Public Property IsCancelledProject As Boolean
        Get
            Return _isCancelledProject
        End Get
        Set(ByVal value As Boolean)
            _isCancelledProject = value
        End Set
    End Property
    Private _isCancelledProject As Boolean


    <DataMember> _
    Public Property dbCUIId As String
        Get
            Return _dbCUIId
        End Get
        Set(ByVal value As String)
            _dbCUIId = value
        End Set
    End Property
    Private _dbCUIId As String

    <DataMember> _
       Public Property Id_Employeebasic_Salesman As Integer?
        Get
            Return _Id_Employeebasic_Salesman
        End Get
        Set(ByVal value As Integer?)
            _Id_Employeebasic_Salesman = value
        End Set
    End Property
    Private _salesman As String

    <DataMember> _
   Public Property Salesman As String
        Get
            Return _salesman
        End Get
        Set(ByVal value As String)
            _salesman = value
        End Set
    End Property

    <DataMember> _
  Public Property dbAssetNumber() As String
        Get
            Return _dbAssetNumber
        End Get
        Set(ByVal value As String)
            _dbAssetNumber = value

        End Set
    End Property
    Private _dbAssetNumber As String


    <DataMember> _
    Public Property Price As Nullable(Of Decimal)
        Get
            Return _price
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _price = value
        End Set
    End Property
    ''' <summary>
    ''' Price starts at 0 with HasValue True, unlike dbPrice, which starts as Nothing.
    ''' </summary>
    Private _price As Nullable(Of Decimal) = New Nullable(Of Decimal)(0)


    <DataMember> _
   Public Property VatPercentage As Nullable(Of Decimal)
        Get
            Return _vatPercentage
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _vatPercentage = value
        End Set
    End Property
    ''' <summary>
    ''' VatPercentage likewise starts at 0, while dbVATPercent starts as Nothing.
    ''' </summary>
    Private _vatPercentage As Nullable(Of Decimal) = New Nullable(Of Decimal)(0)

    <DataMember> _
    Public Property IsCloneInspection As Boolean
        Get
            Return _isCloneInspection
        End Get
        Set(ByVal value As Boolean)
            _isCloneInspection = value
        End Set
    End Property
    Private _isCloneInspection As Boolean

    <DataMember()> _
     Public Property StatusID As Nullable(Of Integer)
        Get
            Return _StatusId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _StatusId = value
        End Set
    End Property
    Private _StatusId As Nullable(Of Integer)


    ''' <summary>
    ''' Get closed date of agendamentor 
    ''' </summary>
    <DataMember()> _
   Public Property ClosedDate As Nullable(Of DateTime)
        Get
            Return _ClosedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ClosedDate = value
        End Set
    End Property
    ''' <summary>
    ''' Explicitly Nothing, so a row has no closed date until one is set.
    ''' </summary>
    Private _ClosedDate As Nullable(Of DateTime) = Nothing

    ''' <summary>
    ''' GetProjectClosedList and GetProjectClosedListExportExcel pass this to GetProjectClosdeData.
    ''' Its values start at 1, so the enum's default value 0 matches none of the named members.
    ''' </summary>
    Public Enum InspectionStatus
        All = 1
        Closed = 2
        Cancelled = 3
    End Enum


    ''' <summary>
    ''' Gets the list of projects on the basis of vendor,inspectionstatus field selected
    ''' </summary>
    ''' <param name="technicianId">Logged In Vendor ID</param>
    ''' <param name="pageIndex">Current Page index</param>
    ''' <param name="pageSize">Current Page Size</param>
    ''' <param name="recordCount"> records count</param>
    ''' <param name="filterContition">gridview filter condition</param>
    ''' <param name="StatusField">inspection status field</param>
    ''' <returns>list of projects for the vendor</returns>
    Public Shared Function GetProjectScheduleList(ByVal technicianId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal StatusField As Integer, ByVal Datevalue As String, ByVal pProjectID As Integer, ByVal showMailContent As Boolean, ByVal IncludeClosedInspection As Boolean, ByVal FilterResult As String, ByVal txtRefrencia As String, ByVal ID_Product As Integer, ByVal TimeFilter As String, ByVal requerentNameFilter As String, ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal EntityID As Integer, ByVal EstablishmentID As Integer, ByVal CommonFilter As String, ByVal isScheduleFilter As Boolean, ByVal ClosedDate As String) As List(Of BLProjectsList)
        ' The context lives only for this call, and the page is turned into a list before End
        ' Using disposes it.
        Using Context As New BrareVio

            ' Every filter argument except the paging values and filterContition goes to
            ' GetProjectScheduleData, which builds the base query against this context; the three
            ' count methods below make the same call.
            Dim FilteredRecord = GetProjectScheduleData(Context, technicianId, InspectionFromDate, InspectionToDate, StatusField, Datevalue, pProjectID, showMailContent, IncludeClosedInspection, FilterResult, txtRefrencia, ID_Product, TimeFilter, requerentNameFilter, addressFilter, delegationAddressId, EntityID, EstablishmentID, CommonFilter, isScheduleFilter, ClosedDate)

            ' filterContition is the grid condition as text. Because VB's = treats Nothing as an
            ' empty string, Nothing also takes this unfiltered branch.
            If filterContition = String.Empty Then
                ' The total is taken over distinct rows, while the page below is taken from
                ' FilteredRecord without Distinct.
                recordCount = FilteredRecord.Distinct.Count()
                ' When every matching row fits on one page, the requested page is ignored and the
                ' first page is returned. Example: pageSize 20, recordCount 15 and pageIndex 3
                ' give pageIndex 0, so Skip(0).Take(20) returns all 15 rows rather than an empty
                ' page.
                If recordCount < pageSize Then
                    pageIndex = 0
                End If
                ' Example: pageIndex 2 and pageSize 10 give Skip(20).Take(10), rows 21 to 30 in
                ' the order the base query supplies; ToList runs the query while Context is still
                ' open.
                Return FilteredRecord.Skip(pageIndex * pageSize).Take(pageSize).ToList

            Else
                ' Where(String) comes from System.Linq.Dynamic.Core: filterContition is parsed at
                ' run time as an expression over BLProjectsList members, so a condition naming an
                ' unknown member or with bad syntax throws here rather than at compile time.
                recordCount = FilteredRecord.Distinct.Where(filterContition).Distinct().Count()
                If recordCount < pageSize Then
                    pageIndex = 0
                End If
                ' Applies the same parsed condition, then pages; pageIndex may already have been
                ' reset to 0 by the check above.
                Return FilteredRecord.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList

            End If


        End Using

    End Function

    ''' <summary>
    ''' Get inspection records count
    ''' </summary>
    ''' <param name="technicianID">Logged In Vendor ID</param>
    ''' <param name="filterContition">gridview filter condition</param>
    ''' <param name="statusField">inspection status field</param>
    ''' <returns>inspections records count</returns>
    Public Shared Function GetProjectsCount(ByVal technicianID As Long, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal StatusField As Integer, ByVal Datevalue As String, ByVal pProjectID As Integer, ByVal showMailContent As Boolean, ByVal includeClosedInspection As Boolean, ByVal FilterResult As String, ByVal txtRefrencia As String, ByVal ID_Product As Long, ByVal timefilter As String, ByVal requerenteNameFilter As String, ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal EntityID As Integer, ByVal EstablishmentID As Integer, ByVal CommonFilter As String, ByVal isScheduleFilter As Boolean, ByVal ClosedDate As String) As Integer
        'Vendor Specific Technician = dbUsername

        Using Context As New BrareVio
            'Get all inspections

            Dim FilteredRecord = GetProjectScheduleData(Context, technicianID, InspectionFromDate, InspectionToDate, statusField, Datevalue, pProjectID, showMailContent, includeClosedInspection, FilterResult, txtRefrencia, ID_Product, timefilter, requerenteNameFilter, addressFilter, delegationAddressId, EntityID, EstablishmentID, CommonFilter, isScheduleFilter, ClosedDate)

            ' Same empty-or-Nothing test as GetProjectScheduleList; the filtered branch parses
            ' filterContition with System.Linq.Dynamic.Core.
            If filterContition = String.Empty Then
                ' Counts distinct dbProjectId values, so several schedule rows of one project
                ' count once. Example: rows for projects 5, 5 and 8 give 2.
                Return FilteredRecord.Distinct.Select(Function(a) a.dbProjectId).Distinct.Count()
            Else
                Return FilteredRecord.Where(filterContition).Distinct.Select(Function(a) a.dbProjectId).Distinct.Count()
            End If


        End Using


    End Function

    ''' <summary>
    ''' Get inspection objects count
    ''' </summary>
    ''' <param name="technicianId">Logged In Vendor ID</param>
    ''' <param name="filterContition">gridview filter condition</param>
    ''' <param name="statusField">inspection status field</param>
    ''' <returns>inspections object count</returns>
    Public Shared Function GetProjectObjectsCount(ByVal technicianId As Long, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal StatusField As Integer, ByVal Datevalue As String, ByVal pProjectID As Integer, ByVal showMailContent As Boolean, ByVal includeClosedInspection As Boolean, ByVal FilterResult As String, ByVal txtRefrencia As String, ByVal ID_Product As Long, ByVal timeFilter As String, ByVal requerenteNameFilter As String, ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal EntityID As Integer, ByVal EstablishmentID As Integer, ByVal CommonFilter As String, ByVal isScheduleFilter As Boolean, ByVal ClosedDate As String) As Integer
        'Vendor Specific Technician = dbUsername

        Using Context As New BrareVio


            'Get Projects ObjectS

            Dim FilteredRecord = GetProjectScheduleData(Context, technicianId, InspectionFromDate, InspectionToDate, StatusField, Datevalue, pProjectID, showMailContent, includeClosedInspection, FilterResult, txtRefrencia, ID_Product, timeFilter, requerenteNameFilter, addressFilter, delegationAddressId, EntityID, EstablishmentID, CommonFilter, isScheduleFilter, ClosedDate)

            If filterContition = String.Empty Then
                ' Counts distinct ProjectObjectID values rather than rows, so two schedules on one
                ' project object count once.
                Return FilteredRecord.Distinct.Select(Function(a) a.ProjectObjectID).Distinct.Count()
            Else
                Return FilteredRecord.Where(filterContition).Distinct.Select(Function(a) a.ProjectObjectID).Distinct.Count()
            End If


        End Using


    End Function

    ''' <summary>
    ''' Get inspection schedule count
    ''' </summary>
    ''' <param name="technicianID">Logged In Vendor ID</param>
    ''' <param name="filterContition">gridview filter condition</param>
    ''' <param name="statusField">inspection status field</param>
    ''' <returns>schedules count</returns>
    Public Shared Function GetProjectObjectSchedulesCount(ByVal technicianID As Long, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal StatusField As Integer, ByVal Datevalue As String, ByVal pProjectID As Integer, ByVal showMailContent As Boolean, ByVal includeClosedInspection As Boolean, ByVal FilterResult As String, ByVal txtRefrencia As String, ByVal ID_Product As Integer, ByVal timeFilter As String, ByVal requerenteNameFilter As String, ByVal addressFilter As String, ByVal delegationAddressId As Integer, ByVal EntityID As Integer, ByVal EstablishmentID As Integer, ByVal CommonFilter As String, ByVal isScheduleFilter As Boolean, ByVal ClosedDate As String) As Integer
        'Vendor Specific Technician = dbUsername

        Using Context As New BrareVio


            'Get Projects ObjectSchedule

            Dim FilteredRecord = GetProjectScheduleData(Context, technicianID, InspectionFromDate, InspectionToDate, StatusField, Datevalue, pProjectID, showMailContent, includeClosedInspection, FilterResult, txtRefrencia, ID_Product, timeFilter, requerenteNameFilter, addressFilter, delegationAddressId, EntityID, EstablishmentID, CommonFilter, isScheduleFilter, ClosedDate)

            If filterContition = String.Empty Then
                ' Counts distinct ScheduleID values over the same base query used by the list and
                ' the other two counts.
                Return FilteredRecord.Distinct.Select(Function(a) a.ScheduleID).Distinct.Count()
            Else
                Return FilteredRecord.Where(filterContition).Distinct.Select(Function(a) a.ScheduleID).Distinct.Count()
            End If


        End Using

    End Function

    ''' <summary>
    ''' Gets the list of projects on the basis of vendor,inspectionstatus field selected
    ''' </summary>
    ''' <param name="technicianId">Logged In Vendor ID</param>
    ''' <param name="pageIndex">Current Page index</param>
    ''' <param name="pageSize">Current Page Size</param>
    ''' <param name="recordCount"> records count</param>
    ''' <param name="filterContition">gridview filter condition</param>
    ''' <param name="inspectionStatus">inspection status field</param>
    ''' <returns>list of projects for the vendor</returns>
    Public Shared Function GetProjectClosedList(ByVal technicianId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal inspectionStatus As InspectionStatus, ByVal txtRefrencia As String, ByVal txtAddressFilter As String, ByVal txtRequerente As String, ByVal delegationAddressId As Integer, ByVal productId As Integer) As List(Of BLProjectsList)

        ' GetProjectClosdeData receives no context from this method, so this method opens none
        ' itself; the filters and the InspectionStatus value are passed straight through.
        Dim FilteredRecord = GetProjectClosdeData(technicianId, InspectionFromDate, InspectionToDate, inspectionStatus, txtRefrencia, txtAddressFilter, txtRequerente, delegationAddressId, productId)

        ' As elsewhere, Nothing in filterContition also takes this unfiltered branch.
        If filterContition = String.Empty Then
            ' Unlike GetProjectScheduleList, the page is fetched before the total and pageIndex is
            ' never reset, so an index past the last page returns an empty list.
            Dim projectlist As List(Of BLProjectsList) = FilteredRecord.Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The total is a distinct count over the whole result, not just the page.
            recordCount = FilteredRecord.Distinct.Count()
            Return projectlist
        Else
            ' filterContition is parsed at run time by System.Linq.Dynamic.Core before Skip and
            ' Take are applied.
            Dim projectlist As List(Of BLProjectsList) = FilteredRecord.Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordCount = FilteredRecord.Distinct.Where(filterContition).Distinct().Count()
            Return projectlist
        End If
    End Function

   
    ''' <summary>
    ''' Returns every matching closed-list row for export with no paging, and writes one log entry
    ''' per call. This is an instance method, unlike GetProjectClosedList, so a caller needs a
    ''' BLProjectsList instance to use it.
    ''' </summary>
    Public Function GetProjectClosedListExportExcel(ByVal filterContition As String, technicianId As Long, InspectionFromDate As Date, _
                                                    InspectionToDate As Date, inspectionStatus As InspectionStatus, _
                                                    txtRefrencia As String, txtAddressFilter As String, _
                                                    txtRequerente As String, delegationAddressId As Integer, _
                                                    productId As Integer) As List(Of BLProjectsList)

        Dim FilteredRecord = GetProjectClosdeData(technicianId, InspectionFromDate, InspectionToDate, inspectionStatus, txtRefrencia, txtAddressFilter, txtRequerente, delegationAddressId, productId)
        If filterContition = String.Empty Then
            ' Distinct drops duplicate rows before export, and the whole result is loaded into
            ' memory at once.
            Dim projectlist As List(Of BLProjectsList) = FilteredRecord.Distinct().ToList
            ' The log entry is written only after the list has been built, so a query that throws
            ' leaves no entry; both branches log the same action text against technicianId.
            PI.Logging.BLLogging.InsertLogging(technicianId, GetCurrentDateTime, PI.Logging.BLLogging.DeviceType.DesktopPortal, "Closed / Re-Open Inspections Export to Excel", "Export to Excel")
            Return projectlist
        Else

            ' Uses the same dynamic condition as GetProjectClosedList, but without Skip and Take.
            Dim projectlist As List(Of BLProjectsList) = FilteredRecord.Where(filterContition).Distinct().ToList()
            PI.Logging.BLLogging.InsertLogging(technicianId, GetCurrentDateTime, PI.Logging.BLLogging.DeviceType.DesktopPortal, "Closed / Re-Open Inspections Export to Excel", "Export to Excel")
            Return projectlist
        End If
    End Function

    ''' <summary>
    ''' Returns the contact name for one inspection by asking BLContacts.GetContactForInspection, or
    ''' String.Empty when that call returns Nothing.
    ''' </summary>
    Public Shared Function GetContactDetails(ByVal projectId As Long, ByVal objectId As Long, ByVal entityId As Long, ByVal projectObjectId As Long) As String
        Dim blTypeObj As New BLContacts()
        Dim contactName As String = String.Empty


        ' The instance created above only serves to make the call; its reference is replaced by
        ' the returned object, which may be Nothing.
        blTypeObj = blTypeObj.GetContactForInspection(projectId, objectId, entityId, projectObjectId)
        If blTypeObj IsNot Nothing Then
            contactName = blTypeObj.dbContactName
        End If

        Return contactName
    End Function

    ''' <summary>
    ''' Fills three ByRef counts for one project and returns True, or returns False if any query
    ''' throws. On failure, the outputs assigned before the error keep their new values, and the
    ''' rest keep the values the caller passed in.
    ''' </summary>
    Function GetCountProject(projectId As Integer, ByRef ProjectObjectUsedCount As Integer, ByRef ProjectObjectCount As Integer, ByRef scheduleCount As Integer) As Boolean
        Try
            Using Context As New BrareVio
                ' Inner join of the project's type "O" project objects with their agendamentors,
                ' so a project object without any agendamentor yields no row. The query is only
                ' defined here and runs in the two counts further down.
                Dim POQuery = (From PB In Context.DormeVelProjectObjects Join _
                           PO In Context.DormeVelAgendamentors
                 On PB.ProjectObjectId Equals PO.ProjectObjectId _
                 Where PB.ProjectId = projectId AndAlso PB.GoObjectType = "O").AsQueryable
                ' Counts type "O" project objects straight from DormeVelProjectObjects, so objects
                ' without agendamentors are included, unlike in the joined counts.
                ProjectObjectCount = (From PO In Context.DormeVelProjectObjects
                Where PO.ProjectId = projectId AndAlso PO.GoObjectType = "O").Distinct.Select(Function(a) a.ProjectObjectId).Count()
                ' Counts joined rows, which gives one for each agendamentor linked to a type "O"
                ' object of the project.
                scheduleCount = POQuery.Distinct.Select(Function(a) a.PO.AgendamentorId).Count
                ' Agendamentors count as used when their status equals ExecutionCompleted, cast to
                ' Integer? to match the nullable status column, or when they have any ClosedDate.
                ' Example: object A with three agendamentors, one completed, and object B with one
                ' closed give ProjectObjectCount 2, scheduleCount 4 and ProjectObjectUsedCount 2.
                ProjectObjectUsedCount = POQuery.Where(Function(a) a.PO.StatusID_PI_StatusInformation = CType(BLStatusInformation.StatusInformation.ExecutionCompleted, Integer?) Or a.PO.ClosedDate.HasValue).Distinct.Select(Function(a) a.PO.AgendamentorId).Count
                Return True
            End Using
        Catch ex As Exception
            ' Any exception, a failed connection included, is caught here and reported only as
            ' False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives the same kind of counts as GetCountProject but for a single project object and without
    ''' the type "O" check: all of its agendamentors, and those completed or closed.
    ''' </summary>
    Public Function GetCountProjectObject(projectobjectId As Integer, ByRef ProjectProcessedCount As Integer, ByRef scheduleCount As Integer) As Boolean
        Try
            Using Context As New BrareVio
                Dim PO = (From a In Context.DormeVelAgendamentors _
                    Where a.ProjectObjectId = projectobjectId).AsQueryable
                ' scheduleCount counts the agendamentor rows of this project object.
                scheduleCount = PO.Distinct.Select(Function(a) a.AgendamentorId).Count
                ' Processed means status ExecutionCompleted or a ClosedDate set; an agendamentor
                ' meeting both conditions is still counted once, because the filter keeps each row
                ' at most once.
                ProjectProcessedCount = PO.Where(Function(a) a.StatusID_PI_StatusInformation = CType(BLStatusInformation.StatusInformation.ExecutionCompleted, Integer?) Or a.ClosedDate.HasValue).Distinct().Select(Function(a) a.AgendamentorId).Count
                Return True
            End Using
        Catch ex As Exception
            ' Returns False on any exception, and the ByRef counts may then be only partly
            ' assigned.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Picks the first of the three codes that is neither Nothing nor empty, in the order agen
    ''' code, process code, project code, and returns String.Empty if all three are. Example: ("",
    ''' "P-1", "X") returns "P-1"; a string of spaces counts as a value and is returned.
    ''' </summary>
    Public Shared Function ReferenceValue(ByVal strAgenCode As String, ByVal strProcessCode As String, ByVal strProjectcode As String) As String
        Dim strValue As String = String.Empty
        If Not String.IsNullOrEmpty(strAgenCode) Then
            strValue = strAgenCode
        ElseIf Not String.IsNullOrEmpty(strProcessCode) Then
            strValue = strProcessCode
        ElseIf Not String.IsNullOrEmpty(strProjectcode) Then
            strValue = strProjectcode
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' get the projects for the reassignment of the inspector
    ''' </summary>
    ''' <param name="pageIndex">Page index of the grid</param>
    ''' <param name="pageSize">Page size of the grid</param>
    ''' <param name="recordCount">Total page count</param>
    ''' <param name="filterContition">Condition for the filters</param>
    ''' <param name="InspectionFromDate">From Date for filter</param>
    ''' <param name="InspectionToDate">To Date for the filter </param>
    ''' <param name="StatusField">status of the project</param>
    ''' <returns>list of projects</returns>

    Public Function GetProjectListChangeInspector(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal InspectionFromDate As DateTime, ByVal InspectionToDate As DateTime, ByVal StatusField As Integer, ByRef ScheduleCount As Integer, ByRef ProjectCount As Integer, ByRef ObjectCount As Integer, ByVal pProjectID As Integer, ByVal txtRefrencia As String, ByVal DateTImeValue As String, ByVal AddressFilter As String, ByVal RequerenteFilter As String, ByVal productId As Integer) As List(Of BLProjectsList)

        Dim projectlist As List(Of BLProjectsList)
        If filterContition = String.Empty Then
            ' GetProjectChangeInspector is called once for the page and again for the total, so
            ' the base query is built twice per call, and both calls must get identical arguments
            ' for the total to describe the same rows.
            projectlist = (GetProjectChangeInspector(InspectionFromDate, InspectionToDate, StatusField, pProjectID, txtRefrencia, DateTImeValue, AddressFilter, RequerenteFilter, productId)).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The total counts distinct rows, while the page above is taken without Distinct, and
            ' pageIndex is never reset here.
            recordCount = (GetProjectChangeInspector(InspectionFromDate, InspectionToDate, StatusField, pProjectID, txtRefrencia, DateTImeValue, AddressFilter, RequerenteFilter, productId)).Distinct.Count()
        Else
            projectlist = (GetProjectChangeInspector(InspectionFromDate, InspectionToDate, StatusField, pProjectID, txtRefrencia, DateTImeValue, AddressFilter, RequerenteFilter, productId)).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' filterContition is parsed at run time by System.Linq.Dynamic.Core for both the page
            ' and the total.
            recordCount = (GetProjectChangeInspector(InspectionFromDate, InspectionToDate, StatusField, pProjectID, txtRefrencia, DateTImeValue, AddressFilter, RequerenteFilter, productId)).Distinct.Where(filterContition).Distinct().Count()
        End If
        ' Logs on every call, page changes included, with user ID 0 and the computed total in the
        ' message text.
        PI.Logging.BLLogging.InsertLogging(0, GetCurrentDateTime, PI.Logging.BLLogging.DeviceType.DesktopPortal, "Allocation of Inspectors", "Record Count : " & recordCount.ToString)
        Return projectlist
    End Function


End Class
