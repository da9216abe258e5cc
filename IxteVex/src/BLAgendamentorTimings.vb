' Business-layer timing record for an Agendamentor, exposed through DataContract properties, with
' shared queries that project DormeVelAgendamentorTiming rows into it. The lookups each open a new
' BrareVio context, filter by month and year, by Agendamentor id or by schedule id, and pull the
' parent Agendamentor's fields through the DormeVelAgendamentor navigation. getStartDate is
' separate: it takes the working day from the first BLSetup row and the technician's existing
' timings for one day, and spreads Carga hours over a list of dates. GetAgendamentorTimingsReport
' depends on GetServiceType to fill dbServiceType.
Imports System.Runtime.Serialization
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports PI.DefaultConstants
Imports SHLOK.Utilities

<DataContract()> _
Public Class BLAgendamentorTimings
    Inherits BaseBusiness
    ''' <summary>
    ''' The id fields start at Int32.MaxValue, not zero, so an instance no query has filled still
    ''' holds Int32.MaxValue.
    ''' </summary>
    Private _dbAgendamentorTimingId As Int32 = Int32.MaxValue
    Private _dbAgendamentorId As Int32 = Int32.MaxValue
    Private _dbProjectObjectId As Int32 = Int32.MaxValue
    Private _dbProjectServiceId As Int32 = Int32.MaxValue
    ''' <summary>
    ''' Nullable, but it starts at Int32.MaxValue, not Nothing. Only the start and end times start
    ''' as Nothing.
    ''' </summary>
    Private _dbTechnicoId As Nullable(Of Int32) = Int32.MaxValue
    Private _dbAgendamentorScheduleDate As Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbStartTime As Nullable(Of DateTime) = Nothing
    Private _dbEndTime As Nullable(Of DateTime) = Nothing
    Private _dbScheduleDate As Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbServiceType As String
  
    ''' <summary>
    ''' Each DataMember property reads and writes its backing field directly, with no checks, so the
    ''' defaults above travel through serialization unchanged.
    ''' </summary>
    <DataMember()> _
   Public Property dbAgendamentorTimingId() As Int32
        Get
            Return Me._dbAgendamentorTimingId
        End Get
        Set(ByVal value As Int32)
            Me._dbAgendamentorTimingId = value
        End Set
    End Property
    <DataMember()> _
   Public Property dbAgendamentorId() As Int32
        Get
            Return Me._dbAgendamentorId
        End Get
        Set(ByVal value As Int32)
            Me._dbAgendamentorId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectServiceId() As Int32
        Get
            Return Me._dbProjectServiceId
        End Get
        Set(ByVal value As Int32)
            Me._dbProjectServiceId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbProjectObjectId() As Int32
        Get
            Return Me._dbProjectObjectId
        End Get
        Set(ByVal value As Int32)
            Me._dbProjectObjectId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbAgendamentorScheduleDate() As Nullable(Of DateTime)
        Get
            Return Me._dbAgendamentorScheduleDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbAgendamentorScheduleDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbStartTime() As Nullable(Of DateTime)
        Get
            Return Me._dbStartTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbStartTime = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbEndTime() As Nullable(Of DateTime)
        Get
            Return Me._dbEndTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbEndTime = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbScheduleDate() As Nullable(Of DateTime)
        Get
            Return Me._dbScheduleDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            Me._dbScheduleDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbTechnicoId() As Nullable(Of Int32)
        Get
            Return Me._dbTechnicoId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            Me._dbTechnicoId = value
        End Set
    End Property
    <DataMember()> _
   Public Property dbServiceType() As String
        Get
            Return Me._dbServiceType
        End Get
        Set(ByVal value As String)
            Me._dbServiceType = value
        End Set
    End Property

   ''' <summary>
   ''' Returns the dates a Carga of hours would occupy for the technician starting on ScheduleDate.
   ''' It subtracts hours from a running total and returns as soon as the total reaches zero or the
   ''' days are laid out.
   ''' </summary>
   Public Shared Function getStartDate(ByVal technicoId As Integer, ByVal ScheduleDate As DateTime, ByVal Carga As Double) As List(Of DateTime)
        Dim _carga As Double = Carga
        Dim _startDate As DateTime
        Dim _lstDates As New List(Of DateTime)
        Dim _Agendamentors As List(Of DormeVelAgendamentorTiming)
        ' Only the timings of ScheduleDate's calendar day are loaded. Later changes to
        ' ScheduleDate do not reload this list.
        _Agendamentors = DLAgendamentor.getAgendamentorTimingDate(technicoId, ScheduleDate.Date).ToList
        ' Expects BLSetup to yield a row, because its Starttime and Endtime define the working day
        ' used below.
        Dim _setups = (From a In BLSetup.GetQuery
                     ).FirstOrDefault
        ' Adding only TimeOfDay to a default DateTime keeps the time and drops the setup's date,
        ' so times from different days can be compared.
        Dim _startTime As DateTime = New DateTime().Add(_setups.Starttime.GetValueOrDefault.TimeOfDay)
        Dim _endTime As DateTime = New DateTime().Add(_setups.Endtime.GetValueOrDefault.TimeOfDay)
        ' Whole hours in a working day. For example, a setup of 08:00 to 17:00 gives 9.
        Dim _horasempresa As Double = SqlMethods.DateDiffHour(_setups.Starttime, _setups.Endtime).Value
        If _Agendamentors.Count > 0 Then
            For Each x In _Agendamentors
                Dim _start As DateTime = New DateTime().Add(x.StartTime.GetValueOrDefault.TimeOfDay)
                Dim _end As DateTime = New DateTime().Add(x.EndTime.GetValueOrDefault.TimeOfDay)
                ' A timing shorter than the working day leaves gaps before or after it. A full-day
                ' timing falls to the Else branch.
                If SqlMethods.DateDiffHour(x.StartTime, x.EndTime) < _horasempresa Then
                    If x.StartTime.GetValueOrDefault.TimeOfDay > _startTime.TimeOfDay Then
                        ' Gap from the setup start to the timing start. For example, 08:00 to
                        ' 10:00 gives 2, and ScheduleDate plus 2 hours is listed.
                        Dim _hora As Double = SqlMethods.DateDiffHour(_startTime, _start)
                        _startDate = ScheduleDate.AddHours(_hora)
                        _lstDates.Add(_startDate)
                        _carga -= _hora
                        If _carga <= 0 Then
                            Return _lstDates
                        End If
                    End If
                    If x.EndTime.GetValueOrDefault.TimeOfDay < _endTime.TimeOfDay Then
                        Dim _hora As Double = SqlMethods.DateDiffHour(_end, _endTime)
                        ' _end holds only a time of day, so its ToOADate is a fraction of a day.
                        ' Adding that to the timing's date sets that time, so 14:00 adds 0.5833
                        ' days.
                        _startDate = x.StartTime.GetValueOrDefault.Date.AddDays(_end.ToOADate)
                        _lstDates.Add(_startDate)
                        _carga -= _hora
                        If _carga <= 0 Then
                            Return _lstDates
                        End If

                        ' Hours still left after the gap that follows the timing are laid out in
                        ' whole working days. For example, with 15 hours left and a 9-hour day,
                        ' _NumDays is 1.67 and _restocarga is 6.
                        Dim _NumDays As Double = _carga / _horasempresa
                        Dim _restocarga As Integer = _carga Mod _horasempresa
                        Dim _lasttime As DateTime = _startDate

                        If _NumDays >= 1 Then
                            ' One entry per full day, each at the same clock time as _startDate.
                            For i As Integer = 1 To CInt(Math.Floor(_NumDays))
                                _lasttime = _lasttime.AddDays(1)
                                _lstDates.Add(_lasttime)
                            Next
                        End If
                        If _restocarga <> 0 Then
                            ' The part-day remainder goes on the following day at the existing
                            ' timing's start time. Continuing the example, that is two days after
                            ' the timing, at 10:00.
                            _lasttime = _lasttime.Date.AddDays(1).AddDays(_start.ToOADate)
                            _lstDates.Add(_lasttime)
                        End If
                        Return _lstDates

                    End If
                Else
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue For
                End If
            Next
        Else
            ' The integer part of Carga / _horasempresa, taken from its invariant-culture text
            ' before the ".". For example, 20 / 9 gives "2.22…", which becomes 2.
            Dim NumDays As Double = Convert.ToInt32(((Carga / _horasempresa).ToString(System.Globalization.CultureInfo.InvariantCulture).Split("."c)).First)
            ' For example, 20 Mod 9 is 2, so one more day is added after the two full days, giving
            ' ScheduleDate, +1 day and +2 days.
            Dim restocarga As Integer = Carga Mod _horasempresa
            Dim lasttime As DateTime = ScheduleDate

            If NumDays >= 1 Then
                For i As Integer = 0 To NumDays - 1
                    _lstDates.Add(lasttime)
                    lasttime = lasttime.AddDays(1)
                Next
            End If

            If restocarga <> 0 Then
                _lstDates.Add(lasttime)
            End If
        End If

        ' A Carga below one hour, such as 0 or 0.4, adds no dates in the Else branch, and a loop
        ' that ends without a gap adds none either. In both cases ScheduleDate is returned alone.
        If _lstDates.Count = 0 Then
            _lstDates.Add(ScheduleDate)
        End If




        Return _lstDates

    End Function

   Public Shared Function GetQuery() As IQueryable(Of DormeVelAgendamentorTiming)
        Return DLAgendamentor.getAgendamentorTimingQuery
    End Function

   ''' <summary>
   ''' Matches on the timing's own ScheduleDate month and year, not on the parent Agendamentor's
   ''' date. dbServiceType is left unset.
   ''' </summary>
   Public Shared Function GetAgendamentorTimings(ByVal Month As Integer, ByVal Year As Integer) As List(Of BLAgendamentorTimings)
        Return (From a In (New BrareVio()).DormeVelAgendamentorTimings _
                Where a.ScheduleDate.Value.Month = Month AndAlso a.ScheduleDate.Value.Year = Year _
                Select New BLAgendamentorTimings With {.dbAgendamentorTimingId = a.AgendamentorTimingsId _
                , .dbAgendamentorId = a.AgendamentorId _
                , .dbAgendamentorScheduleDate = a.DormeVelAgendamentor.ScheduleDate _
                , .dbStartTime = a.StartTime _
                , .dbEndTime = a.EndTime _
                , .dbScheduleDate = a.ScheduleDate _
                , .dbTechnicoId = a.DormeVelAgendamentor.TechnicoId _
                , .dbProjectObjectId = a.DormeVelAgendamentor.ProjectObjectId _
                , .dbProjectServiceId = a.DormeVelAgendamentor.ProjectServiceId _
                }).ToList

    End Function
   ''' <summary>
   ''' Report rows for one Agendamentor. dbAgendamentorId is taken from the argument, and every row
   ''' receives the same service type, because GetServiceType is called with that same argument.
   ''' </summary>
   Public Shared Function GetAgendamentorTimingsReport(ByVal pAgendamentor As Integer) As List(Of BLAgendamentorTimings)
        Return (From t In (New BrareVio()).DormeVelAgendamentorTimings _
                Where t.AgendamentorId = pAgendamentor _
                Select New BLAgendamentorTimings With {.dbAgendamentorTimingId = t.AgendamentorTimingsId _
                , .dbAgendamentorId = pAgendamentor _
                , .dbScheduleDate = t.ScheduleDate _
                , .dbStartTime = t.StartTime _
                , .dbEndTime = t.EndTime _
                , .dbServiceType = CType(BLAgendamentorTimings.GetServiceType(pAgendamentor), String) _
                }).ToList


    End Function
   ''' <summary>
   ''' Declared without a return type, so it returns Object, and the report casts it back to String.
   ''' The lookup follows the chain Agendamentor, then ProjectServiceId, then ServiceId, then
   ''' ServiceType.
   ''' </summary>
   Public Shared Function GetServiceType(ByVal pAgendamentor As Integer)
       Dim db = New BrareVio()
       Dim _servicetype As String = Nothing

       Dim _ProjectServiceId = (From a In db.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentor Select a.ProjectServiceId).FirstOrDefault
       ' A missing Agendamentor or a null ProjectServiceId ends the chain here and returns
       ' Nothing. An empty later lookup also yields Nothing through FirstOrDefault.
       If _ProjectServiceId.HasValue Then
           Dim _serviceid = (From a In db.DormeVelProjectServices Where a.ProjectServiceId = _ProjectServiceId Select a.ServiceId).FirstOrDefault
           _servicetype = (From a In db.DormeVelMastserviceTypes Where a.ServiceTypeId = _serviceid Select a.ServiceType).FirstOrDefault
       End If
       Return _servicetype

   End Function
   ''' <summary>
   ''' An instance method, despite using no instance state. It filters on AgendamentorId, widening
   ''' the Int32 column to compare with the Int64 argument, and returns one matching timing in no
   ''' set order, or Nothing.
   ''' </summary>
   Public Function GetAgendamentorTimingsByScheduleId(ByVal scheduleId As Int64) As BLAgendamentorTimings
        Return (From a In (New BrareVio()).DormeVelAgendamentorTimings _
                Where a.AgendamentorId = scheduleId _
                Select New BLAgendamentorTimings With {.dbAgendamentorTimingId = a.AgendamentorTimingsId _
                , .dbAgendamentorId = a.AgendamentorId _
                , .dbAgendamentorScheduleDate = a.DormeVelAgendamentor.ScheduleDate _
                , .dbStartTime = a.StartTime _
                , .dbEndTime = a.EndTime _
                , .dbScheduleDate = a.ScheduleDate _
                , .dbTechnicoId = a.DormeVelAgendamentor.TechnicoId _
                , .dbProjectObjectId = a.DormeVelAgendamentor.ProjectObjectId _
                , .dbProjectServiceId = a.DormeVelAgendamentor.ProjectServiceId _
                }).FirstOrDefault

    End Function


End Class
