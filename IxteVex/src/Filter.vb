' Carries report filter criteria as a serializable data contract: a client ID, a project status
' ID, and a date range with a DateType attached to each bound. Callers reset it through
' SetDefaultValues after construction. The shared helpers widen a date into inclusive range
' bounds.
Imports BralaVex
<Runtime.Serialization.DataContract()> _
Public Class Filter
    Private _ClientId As Integer
    Private _ProjectStatusId As Integer
    Private _FromDateType As DateType
    Private _ToDateType As DateType
    Private _FromDate As Date
    Private _ToDate As Date

    ''' <summary>
    ''' None is the first member, so it is the value both DateType fields hold after New and after
    ''' SetDefaultValues.
    ''' </summary>
    Public Enum DateType
        None
        StartDate
        EndDate
    End Enum

    ''' <summary>
    ''' Leaves every field at its type default (0, Date.MinValue, None). SetDefaultValues is a
    ''' separate step that replaces these with maximum values.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub SetDefaultValues()
        ClientId = Integer.MaxValue
        ProjectStatusId = Integer.MaxValue
        FromDateType = DateType.None
        ToDateType = DateType.None
        FromDate = Date.MaxValue
        ToDate = Date.MaxValue
    End Sub
    <Runtime.Serialization.DataMember()> _
    Public Property ClientId As Integer
        Get
            Return _ClientId
        End Get
        Set(ByVal value As Integer)
            _ClientId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property ProjectStatusId As Integer
        Get
            Return _ProjectStatusId
        End Get
        Set(ByVal value As Integer)
            _ProjectStatusId = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property FromDateType As DateType
        Get
            Return _FromDateType
        End Get
        Set(ByVal value As DateType)
            _FromDateType = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property ToDateType As DateType
        Get
            Return _ToDateType
        End Get
        Set(ByVal value As DateType)
            _ToDateType = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property FromDate As Date
        Get
            Return _FromDate
        End Get
        Set(ByVal value As Date)
            _FromDate = value
        End Set
    End Property
    <Runtime.Serialization.DataMember()> _
    Public Property ToDate As Date
        Get
            Return _ToDate
        End Get
        Set(ByVal value As Date)
            _ToDate = value
        End Set
    End Property
    ''' <summary>
    ''' Adds one millisecond and keeps the time of day, so 00:00:00.000 becomes 00:00:00.001.
    ''' </summary>
    Public Shared Function FormatFromDate(ByVal _startDate As DateTime) As DateTime
        Return _startDate.AddMilliseconds(1)
    End Function
    ''' <summary>
    ''' Adds 23:59:59.999, so a midnight input becomes the last millisecond of the same day. An
    ''' input already at 08:00 would land on 07:59:59.999 of the next day. Passing Date.MaxValue,
    ''' the value SetDefaultValues assigns, throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function FormatToDate(ByVal _endDate As DateTime) As DateTime
        Return _endDate.AddHours(23).AddMinutes(59).AddSeconds(59).AddMilliseconds(999)
    End Function
End Class
