' Carries inspection schedule data as a serializable data contract, covering project, object
' location, nature, schedule times, execution, status and inspector, and produces the location of
' the certificate for a schedule. GenerateSPFTCertificate works only from its arguments and the
' BrareVio data context, not from the properties. It resolves the schedule, looks up an active
' certificate file and its approver, and then either builds a path to the stored file or asks
' CHReports.ReportGeneration to generate the certificate. Each property is a plain wrapper over
' its backing field.
Imports System.Runtime.Serialization
Imports System.Data.Linq

Imports PI.Utilities
Imports BralaVex
Imports WELMERIA.Utilities
Imports PI.Logging
Imports WELMERIA.Web.Libraries
Imports PI.TranslationLayer
<DataContract()> _
Public Class BLProcessosInspection
    Inherits BaseBusiness

    <DataMember()> _
    Public Property EntityID As Long
        Get
            Return _EntityID
        End Get
        Set(ByVal value As Long)
            _EntityID = value
        End Set
    End Property
    Private _EntityID As Long


    <DataMember()> _
    Public Property ObjectID As Long
        Get
            Return _ObjectID
        End Get
        Set(ByVal value As Long)
            _ObjectID = value
        End Set
    End Property
    Private _ObjectID As Long

#Region "Project"
    <DataMember()> _
    Public Property ProjectID As Long
        Get
            Return _ProjectID
        End Get
        Set(ByVal value As Long)
            _ProjectID = value
        End Set
    End Property
    Private _ProjectID As Long

    ''' <summary>
    ''' Nullable, so besides True and False the cancellation state can be left as Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property ProjectCancelled As Nullable(Of Boolean)
        Get
            Return _ProjectCancelled
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _ProjectCancelled = value
        End Set
    End Property
    Private _ProjectCancelled As Nullable(Of Boolean)

    <DataMember()> _
    Public Property ProjectObjectID As Long
        Get
            Return _ProjectObjectID
        End Get
        Set(ByVal value As Long)
            _ProjectObjectID = value
        End Set
    End Property
    Private _ProjectObjectID As Long

    <DataMember()> _
    Public Property ProjectServiceID As Long
        Get
            Return _ProjectServiceID
        End Get
        Set(ByVal value As Long)
            _ProjectServiceID = value
        End Set
    End Property
    Private _ProjectServiceID As Long
#End Region

    <DataMember()> _
    Public Property ScheduleID As Nullable(Of Long)
        Get
            Return _ScheduleID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ScheduleID = value
        End Set
    End Property
    Private _ScheduleID As Nullable(Of Long)

    <DataMember()> _
    Public Property ProjectObjectCode As String
        Get
            Return _ProjectObjectCode
        End Get
        Set(ByVal value As String)
            _ProjectObjectCode = value
        End Set
    End Property
    Private _ProjectObjectCode As String


    <DataMember()> _
    Public Property ObjectAddress As String
        Get
            Return _ObjectAddress
        End Get
        Set(ByVal value As String)
            _ObjectAddress = value
        End Set
    End Property
    Private _ObjectAddress As String

    <DataMember()> _
    Public Property ObjectDoorNo As String
        Get
            Return _ObjectDoorNo
        End Get
        Set(ByVal value As String)
            _ObjectDoorNo = value
        End Set
    End Property
    Private _ObjectDoorNo As String

    <DataMember()> _
    Public Property ObjectFloor As String
        Get
            Return _ObjectFloor
        End Get
        Set(ByVal value As String)
            _ObjectFloor = value
        End Set
    End Property
    Private _ObjectFloor As String

    <DataMember()> _
    Public Property ObjectBlock As String
        Get
            Return _ObjectBlock
        End Get
        Set(ByVal value As String)
            _ObjectBlock = value
        End Set
    End Property
    Private _ObjectBlock As String

    <DataMember()> _
    Public Property EntityName As String
        Get
            Return _EntityName
        End Get
        Set(ByVal value As String)
            _EntityName = value
        End Set
    End Property
    Private _EntityName As String

    <DataMember()> _
    Public Property ObjectNaturezaId As Nullable(Of Integer)
        Get
            Return _ObjectNaturezaId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ObjectNaturezaId = value
        End Set
    End Property
    Private _ObjectNaturezaId As Nullable(Of Integer)

    <DataMember()> _
    Public Property ObjectNatureza As String
        Get
            Return _ObjectNatureza
        End Get
        Set(ByVal value As String)
            _ObjectNatureza = value
        End Set
    End Property
    Private _ObjectNatureza As String

    <DataMember()> _
    Public Property ScheduleDate As Nullable(Of DateTime)
        Get
            Return _ScheduleDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ScheduleDate = value
        End Set
    End Property
    Private _ScheduleDate As Nullable(Of DateTime)

    <DataMember()> _
    Public Property ScheduleStartTime As Nullable(Of DateTime)
        Get
            Return _ScheduleStartTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ScheduleStartTime = value
        End Set
    End Property
    Private _ScheduleStartTime As Nullable(Of DateTime)

    <DataMember()> _
    Public Property ScheduleEndTime As Nullable(Of DateTime)
        Get
            Return _ScheduleEndTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _ScheduleEndTime = value
        End Set
    End Property
    Private _ScheduleEndTime As Nullable(Of DateTime)

    <DataMember()> _
    Public Property ScheduleCode As String
        Get
            Return _scheduleCode
        End Get
        Set(ByVal value As String)
            _scheduleCode = value
        End Set
    End Property
    Private _scheduleCode As String

    <DataMember()> _
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Private _Name As String

    <DataMember()> _
    Public Property ExecutionID As Nullable(Of Long)
        Get
            Return _ExecutionID
        End Get
        Set(ByVal value As Nullable(Of Long))
            _ExecutionID = value
        End Set
    End Property
    Private _ExecutionID As Nullable(Of Long)

    <DataMember()> _
    Public Property InspectionType As String
        Get
            Return _InspectionType
        End Get
        Set(ByVal value As String)
            _InspectionType = value
        End Set
    End Property
    Private _InspectionType As String

    <DataMember()> _
    Public Property InstallationType As String
        Get
            Return _InstallationType
        End Get
        Set(ByVal value As String)
            _InstallationType = value
        End Set
    End Property
    Private _InstallationType As String

    <DataMember()> _
    Public Property ScheduleStatus As String

        Get
            Return _ScheduleStatus
        End Get
        Set(ByVal value As String)
            _ScheduleStatus = value
        End Set
    End Property
    Private _ScheduleStatus As String

    <DataMember()> _
    Public Property Inspector As String
        Get
            Return _Inspector
        End Get
        Set(ByVal value As String)
            _Inspector = value
        End Set
    End Property
    Private _Inspector As String

    ''' <summary>
    ''' Unlike the other properties it has no DataMember attribute, so DataContract serialization of
    ''' this class leaves it out.
    ''' </summary>
    Public Property Localidade As String
        Get
            Return _Localidade
        End Get
        Set(ByVal value As String)
            _Localidade = value
        End Set
    End Property
    Private _Localidade As String

    ''' <summary>
    ''' Returns True with strurl set when a certificate location is available. A pScheduleID of 0
    ''' means the schedule is taken from pExecution. The incoming pExecution is used only for that
    ''' lookup, because it is always overwritten later with an execution of the schedule that has a
    ''' Result.
    ''' </summary>
    Public Function GenerateSPFTCertificate(pScheduleID As Integer, ByVal pExecution As Integer, loginUserId As Integer, ByRef strurl As String) As Boolean
        Try
            Dim _ReportsCommon As New CHReports.ReportGeneration
            Dim objInspectionCH As New BrareVio()
            Dim title As String = Nothing
            ' If no execution has ID pExecution, or its schedule column is empty, FirstOrDefault
            ' yields Nothing and .Value throws. The Catch block rethrows that exception. The Long
            ' value is also narrowed into the Integer parameter.
            If pScheduleID = 0 Then
                pScheduleID = (From AGP In objInspectionCH.PI_ChecklistExecutions _
                               Where AGP.ID = pExecution _
                               Select AGP.AgendamentorId_DormeVelAgendamentor).FirstOrDefault.Value
            End If
            ' Takes the file name of an active certificate attached to an execution of this
            ' schedule that has a Result. With several matches, FirstOrDefault takes whichever row
            ' the query returns first. With none, title stays Nothing.
            title = (From AGP In objInspectionCH.PI_ChecklistExecutions Join CD In objInspectionCH.PI_Certificates On AGP.ID Equals CD.ID_PI_ChecklistExecution _
                             Where CD.IsActive = True AndAlso AGP.AgendamentorId_DormeVelAgendamentor = pScheduleID And AGP.Result.HasValue _
                             Select CD.CertificateFile).FirstOrDefault

            ' Becomes the ID of an execution of this schedule with a Result, or 0 when there is
            ' none; 0 later stops generation.
            pExecution = (From AGP In objInspectionCH.PI_ChecklistExecutions _
                          Where AGP.AgendamentorId_DormeVelAgendamentor = pScheduleID And AGP.Result.HasValue _
                          Select AGP.ID).FirstOrDefault
            ' Finds the approver of an active certificate for the schedule. Unlike the title
            ' query, this one does not filter on Result, so the approver and the title can come
            ' from different executions.
            Dim IdApprovedBy As Integer? = (From AGP In objInspectionCH.PI_ChecklistExecutions Join CD In objInspectionCH.PI_Certificates On AGP.ID Equals CD.ID_PI_ChecklistExecution _
                             Where CD.IsActive = True AndAlso AGP.AgendamentorId_DormeVelAgendamentor = pScheduleID _
                             Select CD.EmployeeId_DormeVelEmployeeBasics_Approved).FirstOrDefault
            Dim ErroMsg As String = String.Empty
            ' A missing approver counts as 0, which skips the reuse branch below even when a title
            ' was found.
            If IdApprovedBy Is Nothing Then
                IdApprovedBy = 0
            End If
            ' An approver and a stored file name are both needed to reuse the file. The title is
            ' stored relative to the (lowercased) DocumentFileLocation folder, as the certificate
            ' generator writes it. The DocumentFileLocation setting must exist, or ToString throws.
            If (IdApprovedBy > 0 AndAlso String.IsNullOrEmpty(title) = False) Then
                strurl = System.Configuration.ConfigurationManager.AppSettings("DocumentFileLocation").ToString.ToLower + title
                Return True
            ElseIf (pExecution > 0) Then
                ' Used when there is no approver or no stored file name. For example, if the
                ' schedule has execution 57 with a Result, SPFTCertificate is called with 57,
                ' strurl, ErroMsg and the login user. Its Boolean is returned unchanged as this
                ' method's result.
                Return _ReportsCommon.SPFTCertificate(pExecution, strurl, ErroMsg, loginUserId)
            Else
                ' With no reusable file and no execution that has a Result, the method returns
                ' False and strurl keeps whatever value the caller passed in.
                Return False
            End If
        Catch ex As Exception
            ' Rethrowing with Throw ex resets the exception's stack trace so that it starts at
            ' this method.
            Throw ex
        End Try
    End Function
End Class
