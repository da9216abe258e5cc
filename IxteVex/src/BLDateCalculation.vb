' Computes and stores deadline and date-range values for project objects from report types, the
' setup tolerance and schedule timings read through a BrareVio context. The instance side is a
' serializable data contract whose fields start at their type's MaxValue. The shared methods that
' query open their own BrareVio, and those that write save with SubmitChanges.
' UpdateStartDateAndEndDate sets an object's dates from its timings, and UpdateObjectEndDate moves
' the end date by the report type's days, less the tolerance when that is smaller.
' GetSubReportPrezoLimit derives a sub-report limit from the latest timing in a similar way but
' saves nothing.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLDateCalculation
    Inherits BaseBusiness

    Public Sub New()
    End Sub

#Region " Class Property Declarations "
    ''' <summary>
    ''' Like the other fields, this starts at its type's MaxValue rather than 0, so a new instance
    ''' carries that value until set; it is serialized through the DataMember property.
    ''' </summary>
    Dim _dbProjectSubReportId As Integer = Int32.MaxValue
    <DataMember()> _
    Public Property dbProjectSubReportId() As Integer
        Get
            Return _dbProjectSubReportId
        End Get
        Set(ByVal Value As Integer)
            _dbProjectSubReportId = Value
        End Set
    End Property

    Dim _dbProjectRelatorioId As Integer = Int32.MaxValue
    <DataMember()> _
    Public Property dbProjectRelatorioId() As Integer
        Get
            Return _dbProjectRelatorioId
        End Get
        Set(ByVal Value As Integer)
            _dbProjectRelatorioId = Value
        End Set
    End Property

    Dim _dbSubReportName As String
    <DataMember()> _
    Public Property dbSubReportName() As String
        Get
            Return _dbSubReportName
        End Get
        Set(ByVal Value As String)
            _dbSubReportName = Value
        End Set
    End Property

    Dim _dbTecnicoId As Integer = Int32.MaxValue
    <DataMember()> _
    Public Property dbTecnicoId() As Integer
        Get
            Return _dbTecnicoId
        End Get
        Set(ByVal Value As Integer)
            _dbTecnicoId = Value
        End Set
    End Property

    ''' <summary>
    ''' Although nullable, it is initialised to Int32.MaxValue, so a new instance reports HasValue
    ''' True until Nothing is assigned.
    ''' </summary>
    Dim _dbCreateUserId As Integer? = Int32.MaxValue
    <DataMember()> _
    Public Property dbCreateUserId() As Integer?
        Get
            Return _dbCreateUserId
        End Get
        Set(ByVal Value As Integer?)
            _dbCreateUserId = Value
        End Set
    End Property

    Dim _dbCreationDate As DateTime? = DateTime.MaxValue
    <DataMember()> _
    Public Property dbCreationDate() As DateTime?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal Value As DateTime?)
            _dbCreationDate = Value
        End Set
    End Property

    Dim _dbModifiedUserId As Integer? = Int32.MaxValue
    <DataMember()> _
    Public Property dbModifiedUserId() As Integer?
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal Value As Integer?)
            _dbModifiedUserId = Value
        End Set
    End Property

    Dim _dbModifiedDate As DateTime? = DateTime.MaxValue
    <DataMember()> _
    Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal Value As DateTime?)
            _dbModifiedDate = Value
        End Set
    End Property

    Dim _dbDeadlineDate As Date = Date.MaxValue
    <DataMember()> _
    Public Property dbDeadlineDate() As Date
        Get
            Return _dbDeadlineDate
        End Get
        Set(ByVal Value As Date)
            _dbDeadlineDate = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' This only delegates to the data layer; no report days or tolerance are applied here.
    ''' </summary>
    Public Shared Function GetRelatorioDeadlineDate(ByVal pProjectObjectID As Integer) As Date
        Return DLProjectObjects.GetObjectEndDate(pProjectObjectID)
    End Function

    Public Shared Sub UpdateObjectEndDate(ByVal ProjectObjectId As Integer)
        Dim DB As New BrareVio

        Dim ObjectEndDate = DLProjectObjects.GetEndDate(ProjectObjectId)
        Dim NoOfDays As Integer?
        ' The tolerance comes from the first setup row, and CType turns it into an Integer before
        ' it is compared with the day count.
        Dim quryReportTollerance = (From a In BLSetup.GetQuery _
                      Select Tollerance = a.ReportTollerance).FirstOrDefault()
        Dim ReportTollerance = CType(quryReportTollerance, Integer)

        ' Comparing a Date with Nothing compares it with the type's default value, so both that
        ' default and Date.MaxValue leave the object untouched.
        If ObjectEndDate <> Nothing AndAlso ObjectEndDate <> Date.MaxValue Then
            ''Get ProjectObject
            Dim ProjectObject = (From a In DB.DormeVelProjectObjects Where a.ProjectObjectId = ProjectObjectId).FirstOrDefault

            ''Get Relatorio No of days
            NoOfDays = (From a In DB.DormeVelMastRelatorioTypes _
                          Where a.RelatorioTypeId = ProjectObject.RelatorioTypeId Or ProjectObject.RelatorioTypeId Is Nothing _
                        Select Days = a.NoOfDays).FirstOrDefault()

            ' NoOfDays is Nothing when no report type matched or its count was empty. When the
            ' object has no RelatorioTypeId, the Or clause matched every type and the first type's
            ' days were taken.
            If IsNothing(NoOfDays) Then
                NoOfDays = 0
            End If

            ' The tolerance is subtracted only when it is smaller than the days: 10 days with
            ' tolerance 3 gives 7, while 3 or 2 days with tolerance 3 stay 3 or 2, so the result
            ' is never negative.
            If NoOfDays > ReportTollerance Then
                NoOfDays = NoOfDays - ReportTollerance
            End If

            ''Get Relatorio Deadline Date
            ObjectEndDate = ObjectEndDate.AddDays(CInt(NoOfDays))
            ' The new date is set on the entity loaded by this same context, so the SubmitChanges
            ' below persists it.
            ProjectObject.EndDate = ObjectEndDate
            DB.SubmitChanges()
        End If
    End Sub

    Public Shared Function GetSubReportPrezoLimit(ByVal RelatorioSubTemplateId As Integer, _
                                                     ByVal ProjectObjectId As Integer) As Date
        Dim DB As New BrareVio()
        Dim ServiceTypeId As Integer
        ' FirstOrDefault yields 0 when the subtemplate is not found, and the timing query then
        ' matches service 0.
        ServiceTypeId = (From a In DB.DormeVelRelatorioSubTemplates Where a.RelatorioSubTemplateId = RelatorioSubTemplateId Select STypeId = a.ServiceTypeId).FirstOrDefault

        Dim Days As Long
        Dim Tollerance As Long

        ''Get from Ag Timing the latest scheduled date for the object and service
        Dim Datelist As List(Of Date) = DB.DormeVelAgendamentorTimings.Where(Function(a) a.DormeVelAgendamentor.ProjectObjectId = ProjectObjectId _
                                        And a.DormeVelAgendamentor.DormeVelProjectService.ServiceId = ServiceTypeId).Select(Function(a) a.ScheduleDate.GetValueOrDefault(Date.Today)).ToList
        Dim ScheduleDate As Date
        ' A timing without a ScheduleDate counts as today, and when there are no timings at all
        ' today is used, so the starting date is never empty.
        If Datelist.Count > 0 Then
            ScheduleDate = Datelist.Max
        Else
            ScheduleDate = Date.Today
        End If


        ''Get RelatoriotypeId from the ProjectObject and based on that get NoOfDays from RelatorioType
        Days = (From a In DB.DormeVelProjectObjects _
                            Where a.ProjectObjectId = ProjectObjectId _
                            Select CType(a.DormeVelMastRelatorioType.NoOfDays, Long?)).FirstOrDefault().GetValueOrDefault()


        ''Get the value from setup
        Tollerance = (From a In DB.DormeVelMastSetups Select a.ReportTollerance).FirstOrDefault()

        ' The tolerance is subtracted here without a condition. With the latest timing on day 10,
        ' 15 report days and tolerance 5, the result is day 20. With 2 days and tolerance 5, it is
        ' 3 days before the timing.
        Return ScheduleDate.AddDays(Days).AddDays(-Tollerance)

    End Function

    ''' <summary>
    ''' Sets the start and end dates of the schedule's project object to its first and last
    ''' scheduled visit (the timings of all schedules of the object). Nothing changes while the
    ''' object has no dated timing. UpdateObjectEndDate then pushes the end by the report days.
    ''' </summary>
    Public Shared Sub UpdateStartDateAndEndDate(ByVal pAgendamentorId As Integer)
        Dim DB As New BrareVio()
        ' FirstOrDefault gives 0 when no schedule has this id.
        Dim scheduleObjectId As Integer = (From a In DB.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentorId Select a.ProjectObjectId).FirstOrDefault
        ' Timings from every schedule of the object count, not only this one, and undated timings
        ' are dropped rather than treated as today.
        Dim Datelist As List(Of Date) = DB.DormeVelAgendamentorTimings.Where(Function(a) a.DormeVelAgendamentor.ProjectObjectId = scheduleObjectId AndAlso a.ScheduleDate IsNot Nothing) _
                                        .Select(Function(a) a.ScheduleDate.Value).ToList
        Dim ProjectObject = (From a In DB.DormeVelProjectObjects Where a.ProjectObjectId = scheduleObjectId).FirstOrDefault
        If Datelist.Count > 0 AndAlso ProjectObject IsNot Nothing Then
            ProjectObject.StartDate = Datelist.Min
            ProjectObject.EndDate = Datelist.Max
            DB.SubmitChanges()
        End If
    End Sub

    Public Shared Sub MailDeadLine(ByVal pAgendamentorId As Integer, ByVal pObjectEndDate As Date, ByVal projectName As String)
    End Sub
End Class
