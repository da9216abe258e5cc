' Holds one service record as a data contract: every member marked DataMember is written and read
' by the data-contract serializer, and numeric and date members start at Integer.MaxValue or
' Date.MaxValue rather than zero or an empty date.
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLServiceInfo : Inherits BaseBusiness

    <DataMember()>
    Public Property dbServiceType As String
    <DataMember()>
    Public Property dbServiceId As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbObjectName As String
    <DataMember()>
    Public Property dbProjectObjectId As Integer = Integer.MaxValue

    ''' <summary>
    ''' Stored as Long but exposed as Integer. Reading before any value is set returns
    ''' Integer.MaxValue, like the other members.
    ''' </summary>
    Private _dbProjectServiceId As Long = Integer.MaxValue
    ''' <summary>
    ''' Only this Integer property is a data member, so the Long field travels through it; the field
    ''' is set only from an Integer or Integer.MaxValue, which keeps the CInt in range.
    ''' </summary>
    <DataMember()>
    Public Property dbProjectServiceId As Integer
        Get
            Return CInt(_dbProjectServiceId)
        End Get
        Set(value As Integer)
            _dbProjectServiceId = value
        End Set
    End Property

    Private _dbAgendamentorId As Long = Integer.MaxValue
    <DataMember()>
    Public Property dbAgendamentorId As Integer
        Get
            Return CInt(_dbAgendamentorId)
        End Get
        Set(value As Integer)
            _dbAgendamentorId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbServiceComletedInLITE As Boolean
    <DataMember()>
    Public Property dbScheduleDate As Date = Date.MaxValue
    <DataMember()>
    Public Property dbRelatorioTypeId As Integer? = Integer.MaxValue
    <DataMember()>
    Public Property dbRelatorioTypeName As String
    <DataMember()>
    Public Property dbExcelMacroFile As String

    <DataMember()>
    Public Property dbNaturezaId() As Integer? = Integer.MaxValue

    <DataMember()>
    Public Property dbNaturezaDescription() As String

    <DataMember()>
    Public Property dbTimingScheduledate() As Date = Date.MaxValue

End Class
