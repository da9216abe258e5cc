Imports BralaVex
Imports WELMERIA.Utilities
Imports System.Linq.Dynamic.Core
Imports System.Data.SqlClient
<Serializable(), System.Runtime.Serialization.DataContract()> _
Partial Public Class BLChecklistStatisticalReport
    Inherits BaseBusiness

    ''' <summary>
    ''' Holds one row of a checklist statistical report and serves pages of such rows. A row carries
    ''' inspection start and end times, the inspector name and license details with validity dates,
    ''' the IpadName and DesktopName values, and the equipment type, Marca, Modelo, serial number,
    ''' code and validity dates. Each value sits in a private field exposed through a data-member
    ''' property, so the class can be serialized as a data contract.
    ''' GetPagingChecklistStasticalReport fetches rows for an inspection date range through
    ''' GetChecklistStasticalReport and can narrow them with a dynamic LINQ predicate string. It
    ''' then pages them and lets single-day date filters replace the page, and it hands the total
    ''' row count back through a ByRef argument.
    ''' </summary>
    Private _InspectionStarttime As Date?
    Private _InspectionEndtime As Date?
    Private _InpectorName As String
    Private _ScheduleCode As String
    Private _ExecutionId As Long
    Private _InspectorLicenseNumber As String
    Private _InspectorLicense As String
    Private _InspectorLicenseValidFrom As Date?
    Private _InspectorLicenseValidTo As Date?
    Private _IpadName As String
    Private _DesktopName As String
    Private _EquipmentType As String
    Private _Marca As String
    Private _Modelo As String
    Private _SerialNumber As String
    ''' <summary>
    ''' Backs the EquipmentCode property; the field name differs from the property name.
    ''' </summary>
    Private _Code As String
    Private _EquipmentValidFrom As Date?
    Private _EquipmentValidTo As Date?


    ''' <summary>
    ''' Every property below carries DataMember, so a DataContract serializer includes it. The Date?
    ''' properties can be Nothing, and the date filters in the paging method skip rows where the
    ''' filtered value is Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property ExecutionId As Long
        Get
            Return Me._ExecutionId
        End Get
        Set(value As Long)
            Me._ExecutionId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property ScheduleCode As String
        Get
            Return Me._ScheduleCode
        End Get
        Set(value As String)
            Me._ScheduleCode = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property InpectorName As String
        Get
            Return Me._InpectorName
        End Get
        Set(value As String)
            Me._InpectorName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property InspectorLicenseNumber As String
        Get
            Return Me._InspectorLicenseNumber
        End Get
        Set(value As String)
            Me._InspectorLicenseNumber = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property InspectorLicense As String
        Get
            Return Me._InspectorLicense
        End Get
        Set(value As String)
            Me._InspectorLicense = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property IpadName As String
        Get
            Return Me._IpadName
        End Get
        Set(value As String)
            Me._IpadName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property DesktopName As String
        Get
            Return Me._DesktopName
        End Get
        Set(value As String)
            Me._DesktopName = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property EquipmentType As String
        Get
            Return Me._EquipmentType
        End Get
        Set(value As String)
            Me._EquipmentType = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property Marca As String
        Get
            Return Me._Marca
        End Get
        Set(value As String)
            Me._Marca = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property Modelo As String
        Get
            Return Me._Modelo
        End Get
        Set(value As String)
            Me._Modelo = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property SerialNumber As String
        Get
            Return Me._SerialNumber
        End Get
        Set(value As String)
            Me._SerialNumber = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property EquipmentCode As String
        Get
            Return Me._Code
        End Get
        Set(value As String)
            Me._Code = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property InspectionStarttime As Date?
        Get
            Return Me._InspectionStarttime
        End Get
        Set(value As Date?)
            Me._InspectionStarttime = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property InspectionEndtime As Date?
        Get
            Return Me._InspectionEndtime
        End Get
        Set(value As Date?)
            Me._InspectionEndtime = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property InspectorLicenseValidFrom As Date?
        Get
            Return Me._InspectorLicenseValidFrom
        End Get
        Set(value As Date?)
            Me._InspectorLicenseValidFrom = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property InspectorLicenseValidTo As Date?
        Get
            Return Me._InspectorLicenseValidTo
        End Get
        Set(value As Date?)
            Me._InspectorLicenseValidTo = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property EquipmentValidFrom As Date?
        Get
            Return Me._EquipmentValidFrom
        End Get
        Set(value As Date?)
            Me._EquipmentValidFrom = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property EquipmentValidTo As Date?
        Get
            Return Me._EquipmentValidTo
        End Get
        Set(value As Date?)
            Me._EquipmentValidTo = value
        End Set
    End Property
    ''' <summary>
    ''' Returns one page of report rows for InspectionFromDate to InspectionToDate and sets
    ''' recordCount to the number of rows the caller should page over. pageIndex is zero-based:
    ''' pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21 to 30. Each non-empty date
    ''' filter argument is parsed with Convert.ToDateTime, so text it cannot parse throws.
    ''' </summary>
    Public Function GetPagingChecklistStasticalReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As Date, InspectionToDate As Date, filterInspectionstart As String, filterInspectionEnd As String, filterInspectorlicensefrom As String, filterInspectorlicenseto As String, filterEquipmentfrom As String, filterEquipmentTo As String) As List(Of BLChecklistStatisticalReport)


        Dim ChecklistStaticalreports As New List(Of BLChecklistStatisticalReport)
        Dim recordLists As List(Of BLChecklistStatisticalReport)

        ' A Nothing filterContition also takes this branch, because the VB = operator treats
        ' Nothing and an empty string as equal; the same holds for the date filter tests further
        ' down.
        If filterContition = String.Empty Then

            ' The range query runs twice here: once for the page, and once for the full list that
            ' gives recordCount and that the date filters further down start from.
            ChecklistStaticalreports = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).Skip(pageIndex * pageSize).Take(pageSize).ToList()

            recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()
            recordCount = recordLists.Count

        Else

            ' filterContition is a System.Linq.Dynamic.Core predicate string applied to the range
            ' rows, and an expression it cannot parse throws. In this branch recordCount counts
            ' the filtered rows before paging.
            ChecklistStaticalreports = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate).Where(filterContition) Select p).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate).Where(filterContition) Select p).ToList()
            recordCount = recordLists.Count

        End If


        ' Each date filter from here on starts again from recordLists, the whole unpaged list, and
        ' replaces both the returned rows and recordCount. When several are set, only the last
        ' non-empty one decides the result, and that result is not cut to a page.
        If filterInspectionstart <> String.Empty Then

            If recordLists Is Nothing Then
                recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()

            End If

            ' Both sides are formatted as dd/MM/yyyy, so the match is on the calendar day only: a
            ' start time of 14:30 matches any filter text that parses to the same day at any hour.
            ' Rows with no start time never match.
            ChecklistStaticalreports = (From p In recordLists Where p.InspectionStarttime IsNot Nothing AndAlso p.InspectionStarttime.Value.ToString("dd/MM/yyyy") = Convert.ToDateTime(filterInspectionstart).ToString("dd/MM/yyyy") Select p).ToList()

            recordCount = ChecklistStaticalreports.Count()

        End If

        If filterInspectionEnd <> String.Empty Then

            If recordLists Is Nothing Then
                recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()

            End If

            ' Same day-only match as the start filter, applied to InspectionEndtime; rows with no
            ' end time are dropped.
            ChecklistStaticalreports = (From p In recordLists Where p.InspectionEndtime IsNot Nothing AndAlso p.InspectionEndtime.Value.ToString("dd/MM/yyyy") = Convert.ToDateTime(filterInspectionEnd).ToString("dd/MM/yyyy") Select p).ToList()

            recordCount = ChecklistStaticalreports.Count()

        End If

        If filterInspectorlicensefrom <> String.Empty Then

            If recordLists Is Nothing Then
                recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()

            End If

            ' Same day-only match, applied to InspectorLicenseValidFrom.
            ChecklistStaticalreports = (From p In recordLists Where p.InspectorLicenseValidFrom IsNot Nothing AndAlso p.InspectorLicenseValidFrom.Value.ToString("dd/MM/yyyy") = Convert.ToDateTime(filterInspectorlicensefrom).ToString("dd/MM/yyyy") Select p).ToList()

            recordCount = ChecklistStaticalreports.Count()

        End If


        If filterInspectorlicenseto <> String.Empty Then

            If recordLists Is Nothing Then
                recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()

            End If

            ' Same day-only match, applied to InspectorLicenseValidTo.
            ChecklistStaticalreports = (From p In recordLists Where p.InspectorLicenseValidTo IsNot Nothing AndAlso p.InspectorLicenseValidTo.Value.ToString("dd/MM/yyyy") = Convert.ToDateTime(filterInspectorlicenseto).ToString("dd/MM/yyyy") Select p).ToList()

            recordCount = ChecklistStaticalreports.Count()

        End If

        If filterEquipmentfrom <> String.Empty Then

            If recordLists Is Nothing Then
                recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()

            End If

            ' Same day-only match, applied to EquipmentValidFrom.
            ChecklistStaticalreports = (From p In recordLists Where p.EquipmentValidFrom IsNot Nothing AndAlso p.EquipmentValidFrom.Value.ToString("dd/MM/yyyy") = Convert.ToDateTime(filterEquipmentfrom).ToString("dd/MM/yyyy") Select p).ToList()

            recordCount = ChecklistStaticalreports.Count()

        End If

        If filterEquipmentTo <> String.Empty Then

            If recordLists Is Nothing Then
                recordLists = (From p In GetChecklistStasticalReport(InspectionFromDate, InspectionToDate) Select p).ToList()

            End If

            ' Same day-only match, applied to EquipmentValidTo.
            ChecklistStaticalreports = (From p In recordLists Where p.EquipmentValidTo IsNot Nothing AndAlso p.EquipmentValidTo.Value.ToString("dd/MM/yyyy") = Convert.ToDateTime(filterEquipmentTo).ToString("dd/MM/yyyy") Select p).ToList()

            recordCount = ChecklistStaticalreports.Count()

        End If

        ' Returns the paged rows when no date filter is set; otherwise it returns the full match
        ' list of the last date filter that ran.
        Return ChecklistStaticalreports

    End Function

End Class
