Imports System.Runtime.Serialization

''' <summary>
''' Serializable holder of one process name with its planning, inspection and certificate counts;
''' every property is a DataMember, so all four values travel in the contract.
''' </summary>
<DataContract()> _
Public Class BLDashboardCount
    'constructor
    Public Sub New()
        MyBase.new()

    End Sub

    'private members
    Private _processName As String
    ''' <summary>
    ''' The counts are Long and start at 0, so an object that was never filled reports zero for each
    ''' count.
    ''' </summary>
    Private _planningCount As Long
    Private _inspectionCount As Long
    Private _certificateCount As Long

    'public properties
    <DataMember()> _
    Public Property ProcessName() As String
        Get
            Return _processName
        End Get
        Set(ByVal value As String)
            _processName = value
        End Set
    End Property
    ''' <summary>
    ''' Each count property passes straight through to its field with no range check, so negative
    ''' values are stored as given.
    ''' </summary>
    <DataMember()> _
    Public Property PlanningCount() As Long
        Get
            Return _planningCount
        End Get
        Set(ByVal value As Long)
            _planningCount = value
        End Set
    End Property
    <DataMember()> _
    Public Property InspectionCount() As Long
        Get
            Return _inspectionCount
        End Get
        Set(ByVal value As Long)
            _inspectionCount = value
        End Set
    End Property
    <DataMember()> _
    Public Property CertificateCount() As Long
        Get
            Return _certificateCount
        End Get
        Set(ByVal value As Long)
            _certificateCount = value
        End Set
    End Property

End Class
