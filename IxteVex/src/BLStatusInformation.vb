' Wraps a status record (numeric ID and description) as a serializable data contract, and holds
' the status codes and update levels used with it. The lookup asks the data layer for rows
' matching an ID and copies each row's description into a new instance. It then returns the first
' description, or Nothing when no row comes back.
Imports System.Runtime.Serialization

Imports BralaVex

<DataContract()> _
Public Class BLStatusInformation
    Inherits BaseBusiness

#Region " Enums "

    Public Enum StatusInformation
        ' No status recorded yet (a schedule whose status ID is empty reads as 0).
        None = 0
        ProjectCreated = 1
        ProjectDeleted = 2
        ObjectCreated = 3
        ObjectDeleted = 4
        ServiceAllocated = 5
        ServiceDeallocated = 6
        AgendamentorScheduleAllocated = 7
        AgendamentorScheduleDeleted = 8
        ExecutionStarted = 9
        ExecutionCompleted = 10
        ExecutionReopened = 11
        ReportGenerationCreated = 12
        ReportGenerationCompleted = 13
        ReportGenerationReopened = 14
        ProjectCompleted = 15
        ProjectCancelled = 16
        ProjectReopened = 17
        CertificateGenerate = 18
        ''' <summary>
        ''' Values are fixed explicitly, so 19 and 24 to 28 have no named member, though such
        ''' integers still cast to this enum.
        ''' </summary>
        ProcessosCancelled = 20
        ScheduleCancelled = 21
        ProjectError = 22
        InspectionTerminated = 23
        InspectionDisagreed = 29
        InspectionSubmitted = 30

    End Enum

    Public Enum UpdateLevelType
        Project = 1
        ProjectObject = 2
        Schedule = 3
    End Enum

#End Region

#Region " Variables "

    ''' <summary>
    ''' A new instance reports Integer.MaxValue until assigned, so an unset ID never equals
    ''' StatusInformation.None.
    ''' </summary>
    Private _dbID As Integer = Integer.MaxValue

    Private _dbDescription As String

#End Region

#Region " Properties "

    <DataMember()> _
Public Property dbID() As Integer
        Get
            Return Me._dbID
        End Get
        Set(ByVal objValue As Integer)
            Me._dbID = objValue
        End Set
    End Property

    <DataMember()> _
 Public Property dbDescription() As String
        Get
            Return Me._dbDescription
        End Get
        Set(ByVal objValue As String)
            Me._dbDescription = objValue
        End Set
    End Property

#End Region

#Region " Methods / Functions "

    ''' <summary>
    ''' Only the returned string carries the result; this instance's own properties are left
    ''' unchanged.
    ''' </summary>
    Public Function GetStatusInformation(ByVal intID As Integer) As String

        'Chamar DAL
        Dim data As List(Of BLStatusInformation) = (From m In DLStatusInformation.GetData(intID) Select New BLStatusInformation With {
 .dbDescription = m.Description}).ToList
        ' When several rows match, only the first one in the order GetData returns is used.
        If data.Count > 0 Then
            Return data(0).dbDescription
        Else
            Return Nothing
        End If

    End Function


#End Region

End Class
