Imports System
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports BralaVex


<DataContract()> _
Partial Public Class ScheduleImportLog
    Inherits BaseBusiness

    <DataMember()> _
    Public Property dbId() As Long

    <DataMember()> _
    Public Property dbFileName() As String

    <DataMember()> _
    Public Property dbFileCode() As String

    <DataMember()> _
    Public Property dbEmployeeName() As String


    <DataMember()> _
    Public Property dbInsp_Success_Count() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbInsp_Error_Count() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbRe_Insp_Count() As Nullable(Of Integer)


    <DataMember()> _
    Public Property dbFileStatus() As String

    <DataMember()> _
    Public Property ErrorMessage() As String

    <DataMember()> _
    Public Property dbDeleted() As Nullable(Of Boolean)

    <DataMember()> _
    Public Property dbCreatedUserId() As Integer

    <DataMember()> _
    Public Property Total() As Integer

    <DataMember()> _
    Public Property dbCreatedDate() As Date

    <DataMember()> _
    Public Property dbID_PI_Entity() As Nullable(Of Long)

    <DataMember()> _
    Public Property EntityName() As String

    <DataMember()> _
    Public Property dbTotal_Inspection() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbProductId() As Nullable(Of Integer)

    <DataMember()> _
    Public Property dbChecklistId() As Nullable(Of Integer)

    ''' <summary>
    ''' Returns one zero-based page of import logs for the date range and sets recordCount to the
    ''' size of the whole matching set. With pageIndex 2 and pageSize 10, it skips 20 rows and
    ''' returns rows 21 to 30. The page query and the count query each call GetImportedData again,
    ''' so both run as separate queries.
    ''' </summary>
    Public Function GetImportedDataByPaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal ImportFromDate As Date, ByVal ImportToDate As Date) As List(Of ScheduleImportLog)

        Dim lstDataImport As List(Of ScheduleImportLog)

        ' In VB, a Nothing string compares equal to String.Empty with =, so a null filter also
        ' takes this unfiltered branch.
        If filterContition = String.Empty Then

            lstDataImport = (From t In GetImportedData(ImportFromDate, ImportToDate)).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The count runs over the whole date-range set before any Skip or Take, so callers get
            ' the total needed to work out the number of pages.
            recordCount = (From t In GetImportedData(ImportFromDate, ImportToDate)).Distinct.Count()

        Else

            ' filterContition is a Dynamic LINQ expression string that is parsed against
            ' ScheduleImportLog's property names. It is applied after the date filter and before
            ' paging, so the page and the count see the same filtered set.
            lstDataImport = (From t In GetImportedData(ImportFromDate, ImportToDate)).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()

            recordCount = (From t In GetImportedData(ImportFromDate, ImportToDate)).Where(filterContition).Distinct().Count()

        End If

        Return lstDataImport
    End Function



    '''' <summary>
    '''' Function to fetch imported data from the PI_Insp_Import created between the given dates
    ''''</summary>
    '''' <returns> Query Of Object type scheduleimportlog</returns> 
    ''''<Date>07/07/2014</Date> 



    Private Function GetImportedData(ByVal ImportFromDate As Date, ByVal ImportToDate As Date) As IQueryable(Of ScheduleImportLog)


        ' Each call creates a new context, and the query built on it is returned without running.
        ' Nothing reaches the database until the caller enumerates it, for example with ToList or
        ' Count.
        Dim db As New BrareVio

        ' The upper bound is ImportToDate plus one day and is exclusive, so an ImportToDate at
        ' midnight includes every row created during that day. A null Deleted flag counts as not
        ' deleted. The descending CreatedDate order is what gives the paging above a stable,
        ' newest-first order.
        Dim ImportedData = (From a In db.PI_INSP_IMPORTs Where a.CreatedDate >= ImportFromDate AndAlso a.CreatedDate < ImportToDate.AddDays(1) AndAlso a.Deleted.GetValueOrDefault(False) <> True Order By a.CreatedDate Descending)

        ' Rows are projected straight into ScheduleImportLog inside the query. The employee name
        ' comes from a correlated lookup on CreatedUserId, and FirstOrDefault leaves it Nothing
        ' when no employee matches. ErrorMessage is derived from FileStatus through GetDBString.
        ' This projection does not set Total, dbDeleted or dbCreatedUserId.
        Return (From a In ImportedData
                Select New ScheduleImportLog With _
                {
                    .dbId = a.ID,
                    .dbFileName = a.FileName,
                    .dbInsp_Error_Count = a.Insp_Error_Count,
                    .dbInsp_Success_Count = a.Insp_Success_Count,
                    .dbRe_Insp_Count = a.Re_Insp_Count,
                    .dbFileStatus = a.FileStatus,
                    .dbFileCode = a.FileCode,
                    .dbCreatedDate = a.CreatedDate,
                    .ErrorMessage = GetDBString(a.FileStatus, a.FileStatus),
                    .dbEmployeeName = (From Emp In db.DormeVelEmployeeBasics Where Emp.EmployeeId = a.CreatedUserId).Select(Function(Emp) Emp.EmployeeName).FirstOrDefault(),
                    .dbID_PI_Entity = a.ID_PI_Entity,
                    .EntityName = a.PI_Entity.Name,
                    .dbTotal_Inspection = a.Totla_Inspection,
                    .dbProductId = a.PIServiceTypeId_PI_tblMasterserviceType,
                     .dbChecklistId = a.ServiceTypeId_DormeVelMastserviceType
                })

    End Function


    '''' <summary>
    '''' Function to fetch a page of inspections on the Project of imported data
    ''''</summary>
    '''' <returns> List Of Object type BLProjectsList</returns> 
    ''''<Date>08/07/2014</Date> 

    Public Function GetProjectImportedPaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, _
                                             ByVal StatusField As Integer, ByVal Datevalue As String, ByRef ScheduleCount As Integer, _
                                             ByRef ProjectCount As Integer, ByRef ObjectCount As Integer, ByVal pProjectID As Integer, ByVal FilterResult As Integer, _
                                             ByVal txtRefrencia As String, ByVal AddressFilter As String, ByVal ID_Import As Long, ByVal ReInspectionbool As Boolean) As List(Of BLProjectsList)

        ' Pages the rows returned by GetProjectImportedData with the same Skip/Take arithmetic as
        ' GetImportedDataByPaging. Every filter argument is passed unchanged to both the page
        ' query and the count query.
        Dim lstProject As List(Of BLProjectsList)

        If filterContition = String.Empty Then

            lstProject = (From t In GetProjectImportedData(StatusField, Datevalue, pProjectID, FilterResult, txtRefrencia, AddressFilter, ID_Import, ReInspectionbool)).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordCount = (From t In GetProjectImportedData(StatusField, Datevalue, pProjectID, FilterResult, txtRefrencia, AddressFilter, ID_Import, ReInspectionbool)).Distinct.Count()

        Else

            lstProject = (From t In GetProjectImportedData(StatusField, Datevalue, pProjectID, FilterResult, txtRefrencia, AddressFilter, ID_Import, ReInspectionbool)).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            ' The count applies Distinct both before and after the dynamic filter. recordCount
            ' therefore counts distinct filtered rows, independent of the page.
            recordCount = (From t In (From t In GetProjectImportedData(StatusField, Datevalue, pProjectID, FilterResult, txtRefrencia, AddressFilter, ID_Import, ReInspectionbool)).Distinct).Where(filterContition).Distinct.Count()

        End If

        Return lstProject
    End Function


    ''' <summary>
    ''' Returns the first of the three codes that is neither null nor empty, checked in argument
    ''' order. For example, ("", "P1", "X") gives "P1". When all three are null or empty, the result
    ''' is String.Empty rather than Nothing.
    ''' </summary>
    Private Function ReferenceValue(ByVal strAgenCode As String, ByVal strProcessCode As String, ByVal strProjectcode As String) As String
        Dim iRefValue As String = String.Empty
        If Not String.IsNullOrEmpty(strAgenCode) Then
            iRefValue = strAgenCode
        ElseIf Not String.IsNullOrEmpty(strProcessCode) Then
            iRefValue = strProcessCode
        ElseIf Not String.IsNullOrEmpty(strProjectcode) Then
            iRefValue = strProjectcode
        End If
        Return iRefValue
    End Function



End Class
