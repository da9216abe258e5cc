' Declares a ScheduleFilter enumeration inside BLAgendamentor and an AppointmentInfo class whose
' properties only store and return what callers set.
Imports BralaVex
Partial Public Class BLAgendamentor
    Inherits BaseBusiness

    ''' <summary>
    ''' Members are numbered from 1, so a ScheduleFilter variable left at its default value of 0
    ''' matches no named member.
    ''' </summary>
    Public Enum ScheduleFilter
        All = 1
        Client = 2
        Inspector = 3
        Region = 4
        InspectionType = 5
    End Enum
End Class

Public Class AppointmentInfo
    ''' <summary>
    ''' These three auto-properties are explicitly initialised to 0, which is also their Long
    ''' default.
    ''' </summary>
    Public Property ProjectId As Long = 0
    Public Property ObjectId As Long = 0
    Public Property ChecklistId As Long = 0

    ''' <summary>
    ''' The getter and setter pass the value through to _id unchanged, so any Long is accepted.
    ''' </summary>
    Public Property ID() As Long
        Get
            Return _id
        End Get
        Set(value As Long)
            _id = value
        End Set
    End Property
    Private _id As Long
    ''' <summary>
    ''' Until set, the String properties return Nothing.
    ''' </summary>
    Public Property Subject() As String
        Get
            Return _subject
        End Get
        Set(value As String)
            _subject = value
        End Set
    End Property
    Private _subject As String
    ''' <summary>
    ''' Until set, the Date properties return the default Date value.
    ''' </summary>
    Public Property StartTime() As Date
        Get
            Return _starttime
        End Get
        Set(value As Date)
            _starttime = value
        End Set
    End Property
    Private _starttime As Date
    Public Property EndTime() As Date
        Get
            Return _endtime
        End Get
        Set(value As Date)
            _endtime = value
        End Set
    End Property
    Private _endtime As Date
    ''' <summary>
    ''' TechnicoId and Technico have separate backing fields, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property TechnicoId() As Long
        Get
            Return _technicoid
        End Get
        Set(value As Long)
            _technicoid = value
        End Set
    End Property
    Private _technicoid As Long
    Public Property Technico() As String
        Get
            Return _technico
        End Get
        Set(value As String)
            _technico = value
        End Set
    End Property
    Private _technico As String
    Public Property ColorCode() As String
        Get
            Return _colorcode
        End Get
        Set(value As String)
            _colorcode = value
        End Set
    End Property
    Private _colorcode As String
    Public Property Location() As String
        Get
            Return _location
        End Get
        Set(value As String)
            _location = value
        End Set
    End Property
    Private _location As String

    Public Property ServiceTypeId() As Long = 0
    Public Property ToolTipItem() As String
        Get
            Return _toolTipItem
        End Get
        Set(value As String)
            _toolTipItem = value
        End Set
    End Property
    Private _toolTipItem As String
End Class
