' Holds the fields of a notification mail to a distributor about one checklist execution, exposed
' as DataMember properties, together with the queries that fill and send it.
' SendFailedInspectionInfoToDistributor_ByService selects today's pending or failed executions for
' one product's service type and hands each id to EmailBusiness.
' GetDataSourceForSendDistributorEmail walks from an execution to its schedule, project object and
' establishment and returns a filled instance. GetDistributorId and GetInspectionResult reuse
' parts of that work. DistributorEmailId separately resolves a distributor entity to its email and
' name.
Imports BralaVex
Imports System.Data.SqlClient
Imports WELMERIA.Utilities

Imports System.Runtime.Serialization
Imports taskManager

Public Class BLDistributorNotification
    Inherits BaseBusiness

    ''' <summary>
    ''' Backing fields of the properties below. Nullable dates and Distributor_ID stay Nothing when
    ''' the source row has no value, while the Long ids default to 0.
    ''' </summary>
    Private _EstablishmentName As String
    Private _ScheduleDate As DateTime?
    Private _EstablishmentAddress As String
    Private _EstablishmentDoor As String
    Private _EstablishmentFloor As String
    Private _SendDate As DateTime?
    Private _CodigoPostal As String
    Private _DistributorName As String
    Private _InspectionResult As String
    Private _ScheduleCode As String
    Private _EstablishmentBlock As String
    Private _ClientName As String
    Private _ClientAddress As String
    Private _Localide As String
    Private _Techniconame As String
    Private _FromEmailId As String
    Private _Distributor_ID As Long?
    Private _ProjectID As Long
    Private _AgendamentorID As Long
    Private _EstablishmentID As Long
    Private _AssetNumber As String
    Private _inspectionDate As DateTime?

    <DataMember()> _
    Public Property AgendamentorID() As Long
        Set(ByVal value As Long)
            Me._AgendamentorID = value
        End Set

        Get
            Return Me._AgendamentorID
        End Get
    End Property

    <DataMember()> _
       Public Property EstablishmentID() As Long
        Set(ByVal value As Long)
            Me._EstablishmentID = value
        End Set

        Get
            Return Me._EstablishmentID
        End Get
    End Property

    <DataMember()> _
       Public Property EstablishmentName() As String
        Set(ByVal value As String)
            Me._EstablishmentName = value
        End Set

        Get
            Return Me._EstablishmentName
        End Get
    End Property
    
    <DataMember()>
    Public Property AssetNumber() As String
        Get
            Return Me._AssetNumber
        End Get
        Set(ByVal value As String)
            Me._AssetNumber = value
        End Set
    End Property

    <DataMember()> _
   Public Property ScheduleDate() As DateTime?
        Set(ByVal value As DateTime?)
            Me._ScheduleDate = value
        End Set

        Get
            Return Me._ScheduleDate
        End Get
    End Property

    <DataMember()>
    Public Property EstablishmentAddress() As String
        Get
            Return Me._EstablishmentAddress
        End Get
        Set(ByVal value As String)
            Me._EstablishmentAddress = value
        End Set
    End Property

    <DataMember()>
    Public Property EstablishmentDoor() As String
        Get
            Return Me._EstablishmentDoor
        End Get
        Set(ByVal value As String)
            Me._EstablishmentDoor = value
        End Set
    End Property

    ''' <summary>
    ''' Set to the current time from GetCurrentDateTime when the instance is built, so it records
    ''' when the data was gathered rather than when a mail actually left.
    ''' </summary>
    <DataMember()>
    Public Property SendDate() As DateTime?
        Get
            Return Me._SendDate
        End Get
        Set(ByVal value As DateTime?)
            Me._SendDate = value
        End Set
    End Property

    <DataMember()>
    Public Property EstablishmentFloor() As String
        Get
            Return Me._EstablishmentFloor
        End Get
        Set(ByVal value As String)
            Me._EstablishmentFloor = value
        End Set
    End Property

    <DataMember()>
    Public Property CodigoPostal() As String
        Get
            Return Me._CodigoPostal
        End Get
        Set(ByVal value As String)
            Me._CodigoPostal = value
        End Set
    End Property

    <DataMember()>
    Public Property DistributorName() As String
        Get
            Return Me._DistributorName
        End Get
        Set(ByVal value As String)
            Me._DistributorName = value
        End Set
    End Property

    <DataMember()>
    Public Property InspectionResult() As String
        Get
            Return Me._InspectionResult
        End Get
        Set(ByVal value As String)
            Me._InspectionResult = value
        End Set
    End Property

    <DataMember()>
    Public Property ScheduleCode() As String
        Get
            Return Me._ScheduleCode
        End Get
        Set(ByVal value As String)
            Me._ScheduleCode = value
        End Set
    End Property
    <DataMember()>
    Public Property EstablishmentBlock() As String
        Get
            Return Me._EstablishmentBlock
        End Get
        Set(ByVal value As String)
            Me._EstablishmentBlock = value
        End Set
    End Property

    <DataMember()>
    Public Property ClientName() As String
        Get
            Return Me._ClientName
        End Get
        Set(ByVal value As String)
            Me._ClientName = value
        End Set
    End Property

    <DataMember()>
    Public Property ClientAddress() As String
        Get
            Return Me._ClientAddress
        End Get
        Set(ByVal value As String)
            Me._ClientAddress = value
        End Set
    End Property

    <DataMember()>
    Public Property Localide() As String
        Get
            Return Me._Localide
        End Get
        Set(ByVal value As String)
            Me._Localide = value
        End Set
    End Property

    <DataMember()>
    Public Property Techniconame() As String
        Get
            Return Me._Techniconame
        End Get
        Set(ByVal value As String)
            Me._Techniconame = value
        End Set
    End Property


    <DataMember()> _
    Public Property FromEmailId() As String
        Get
            Return Me._FromEmailId
        End Get
        Set(ByVal value As String)
            Me._FromEmailId = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the schedule's distributor when it has one, else from the project object's. It
    ''' is Nothing only when both are Nothing.
    ''' </summary>
    <DataMember()> _
    Public Property Distributor_ID() As Long?
        Get
            Return Me._Distributor_ID
        End Get
        Set(ByVal value As Long?)
            Me._Distributor_ID = value
        End Set
    End Property

    <DataMember()>
    Public Property ProjectID() As Long
        Get
            Return Me._ProjectID
        End Get
        Set(ByVal value As Long)
            Me._ProjectID = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the execution's InspectionDate, or from its EndDate when InspectionDate is
    ''' Nothing.
    ''' </summary>
    <DataMember()>
    Public Property InspectionDate() As Date?
        Get
            Return Me._inspectionDate
        End Get
        Set(ByVal value As Date?)
            Me._inspectionDate = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True whenever the loop completes, even if every single send failed; the success and
    ''' failure counts only go to the trace log. False means an exception stopped the run, and ids
    ''' after the failing point were not attempted. ClientId reaches EmailBusiness as text, so the
    ''' default 0 is passed as "0".
    ''' </summary>
    Public Function SendFailedInspectionInfoToDistributor_ByService(ByVal productId As Integer?, Optional ByVal ClientId As Integer = 0, Optional ByVal languageId As Integer = 0) As Boolean

        Try
            Dim objDataContext = New BrareVio()

            Dim PendingCheckListIdList As New List(Of Long)
            Dim CountSucess As Integer = 0
            Dim CountFailure As Integer = 0

            ' Keeps executions whose result is "P" or "F" (labelled Pendente and Reprovada by
            ' GetInspectionResult), so "A" executions are never mailed. It also requires that the
            ' execution's EndDate falls on the same day, month and year as the current date from
            ' GetCurrentDateTime, that ResultSentToDistributor compares equal to Nothing, and that
            ' the service type's PIServiceTypeId equals productId. The check is by calendar day,
            ' not by elapsed time. An execution that ended a few minutes before midnight is
            ' therefore skipped once the day changes.
            PendingCheckListIdList = (From CE In objDataContext.PI_ChecklistExecutions
                                         Join MT In objDataContext.DormeVelMastserviceTypes On CE.ServiceTypeID_DormeVelMastServiceType Equals MT.ServiceTypeId
                                         Where ((CE.Result = "P" Or CE.Result = "F") _
                                        AndAlso CE.EndDate.Value.Day = Convert.ToDateTime(GetCurrentDateTime(Date.MinValue, 0)).Day AndAlso CE.EndDate.Value.Month = Convert.ToDateTime(GetCurrentDateTime(Date.MinValue, 0)).Month AndAlso CE.EndDate.Value.Year = Convert.ToDateTime(GetCurrentDateTime(Date.MinValue, 0)).Year AndAlso CE.ResultSentToDistributor = Nothing AndAlso MT.PIServiceTypeId = productId)
                                         Select CE.ID).ToList()

            ' Logs the candidate count before any send, so a crash mid-loop still leaves the
            ' planned total in the trace.
            Logger.TraceLog("Total count of Pending List  want to send mail  :" & Convert.ToString(PendingCheckListIdList.Count), "")

            ' A fresh EmailBusiness is created for each id. A False result from one send only
            ' increments CountFailure and the loop moves on; only an exception ends it early.
            For Each id As Long In PendingCheckListIdList
                Dim OBJEmail_BL As New EmailBusiness
                If OBJEmail_BL.SendFailedInspectionInfoToDistributor(id, "", CStr(ClientId), languageId, 0) Then
                    CountSucess += 1
                    Logger.TraceLog("Update Succesfully send mail SendPendingMailToDistributorByService()  " & Convert.ToString(id), "")
                Else
                    Logger.TraceLog("Error in sending Mail  SendPendingMailToDistributorByService()  " & Convert.ToString(id), "")
                    CountFailure += 1
                End If
            Next

            ' Final summary, in which the total should equal CountSucess plus CountFailure when
            ' the loop finished.
            Logger.TraceLog("Total count of Pending List  want to send mail  :" & Convert.ToString(PendingCheckListIdList.Count) _
                             & ":  Sucesscount  :" & Convert.ToString(CountSucess) & ":  FailureCount  :" & Convert.ToString(CountFailure), "")

            Return True
        Catch ex As Exception
            ' Like DistributorEmailId, this path logs the exception before returning False.
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps the single-letter result codes "A", "P" and "F" to their labels. Any other code,
    ''' including Nothing, comes back unchanged. The checks are separate Ifs, but no label equals a
    ''' code, so at most one branch fires. For example, "F" becomes "Reprovada", while "X" stays
    ''' "X".
    ''' </summary>
    Public Function GetInspectionResult(ByVal value As String) As String
        If value = "A" Then
            value = "Aprovada"
        End If
        If value = "P" Then
            value = "Pendente"
        End If
        If (value = "F") Then
            value = "Reprovada"
        End If
        Return value
    End Function

    ''' <summary>
    ''' The fields of the distributor mail of one checklist execution: its schedule, the
    ''' inspected establishment, the establishment's owner as client, the technician, the
    ''' inspection result label and the distributor of the schedule (else of its project
    ''' object). SendDate is now. Nothing when the execution has no schedule.
    ''' </summary>
    Public Function GetDataSourceForSendDistributorEmail(ByVal ExecutionId As Long) As BLDistributorNotification
        ' The context is disposed when the Using block ends, so the lookups below must all run
        ' inside it.
        Using db As New BrareVio()
            ' The inner joins mean that an execution with no schedule, a schedule with no project
            ' object, or an object with no matching establishment produces no row at all.
            ' FirstOrDefault takes only the first row if the joins yield several.
            Dim row = (From CE In db.PI_ChecklistExecutions
                       Join AG In db.DormeVelAgendamentors On CE.AgendamentorId_DormeVelAgendamentor Equals AG.AgendamentorId
                       Join PO In db.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                       Join ES In db.PI_Establishments On PO.EstablishmentID Equals ES.ID
                       Where CE.ID = ExecutionId
                       Select CE.Result, CE.InspectionDate, CE.EndDate, AG.AgendamentorId, AG.ProjectId, AG.ScheduleDate, AG.Code, AG.TechnicoId,
                              ScheduleDistributor = AG.ID_PI_Entity_Distributor, ObjectDistributor = PO.ID_PI_Entity_Distributor, ES).FirstOrDefault()
            ' Only the join chain above can make the result Nothing. A missing owner or technician
            ' still produces an instance.
            If row Is Nothing Then
                Return Nothing
            End If
            ' The client is the entity linked by the establishment's ID_PI_Entity. When there is
            ' none, ClientName and ClientAddress are set to Nothing below.
            Dim owner = (From EN In db.PI_Entities Where EN.ID = row.ES.ID_PI_Entity Select EN.Name, EN.Address).FirstOrDefault()
            ' Returns Nothing when no employee row matches the schedule's TechnicoId, leaving
            ' Techniconame empty.
            Dim technicianName As String = (From EB In db.DormeVelEmployeeBasics Where EB.EmployeeId = row.TechnicoId Select EB.EmployeeName).FirstOrDefault()
            ' ProjectID falls back to 0 when the schedule has no project. The two-argument If
            ' calls pick the first non-Nothing value. For example, a ScheduleDistributor of
            ' Nothing with an ObjectDistributor of 7 gives a Distributor_ID of 7.
            Return New BLDistributorNotification With {
                .AgendamentorID = row.AgendamentorId,
                .ProjectID = row.ProjectId.GetValueOrDefault(0),
                .EstablishmentID = row.ES.ID,
                .EstablishmentName = row.ES.NameofEstablishment,
                .EstablishmentAddress = row.ES.Addresses,
                .EstablishmentDoor = row.ES.DoorNo,
                .EstablishmentFloor = row.ES.Floor,
                .EstablishmentBlock = row.ES.Block,
                .CodigoPostal = row.ES.PostalCode,
                .Localide = row.ES.Location,
                .AssetNumber = row.ES.AssetNumber,
                .ScheduleDate = row.ScheduleDate,
                .ScheduleCode = row.Code,
                .InspectionDate = If(row.InspectionDate, row.EndDate),
                .InspectionResult = GetInspectionResult(row.Result),
                .SendDate = GetCurrentDateTime(Date.MinValue, 0),
                .Techniconame = technicianName,
                .ClientName = If(owner Is Nothing, Nothing, owner.Name),
                .ClientAddress = If(owner Is Nothing, Nothing, owner.Address),
                .Distributor_ID = If(row.ScheduleDistributor, row.ObjectDistributor)}
        End Using
    End Function

    ''' <summary>
    ''' The distributor entity of a checklist execution (see GetDataSourceForSendDistributorEmail),
    ''' or 0 when it has none.
    ''' </summary>
    Public Function GetDistributorId(ByVal ExecutionId As Long) As Long
        ' Runs the whole lookup, including the owner and technician queries, just to read one
        ' field.
        Dim data As BLDistributorNotification = GetDataSourceForSendDistributorEmail(ExecutionId)
        If data Is Nothing Then
            ' Returns 0 both when the execution does not resolve to a row and when neither
            ' distributor is set, so callers cannot tell these cases apart.
            Return 0
        End If
        Return data.Distributor_ID.GetValueOrDefault(0)
    End Function

    ''' <summary>
    ''' To Get the distriburor email id
    ''' </summary>
    ''' <param name="Id_Distributor"></param>
    ''' <param name="DistributorName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DistributorEmailId(ByVal Id_Distributor As Long, ByRef DistributorName As String) As String
        ' Returns an empty string both when no entity has this id and when an exception occurs.
        ' DistributorName is assigned only when the entity is found; otherwise the caller's value
        ' is left as it was.
        Try
            Logger.TraceLog("DistributorEmailId() function called" & Convert.ToString(Id_Distributor), "")
            Dim EmailId As String = String.Empty
            Dim objDataContext = New BrareVio()

            ' Reads only the Email and Name columns of the entity with the given id, taking the
            ' first match.
            Dim DBEmail = (From EI In objDataContext.PI_Entities
                Where EI.ID = Id_Distributor
                Select New With {.Email = EI.Email, .Name = EI.Name}).FirstOrDefault()

            If DBEmail IsNot Nothing Then
                DistributorName = Convert.ToString(DBEmail.Name)
                EmailId = Convert.ToString(DBEmail.Email)
            End If

            Return EmailId
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Backed by Integer, so Automatic is stored as 1 and Manual as 2 wherever these values are
    ''' persisted as numbers.
    ''' </summary>
    Public Enum PendingNotificationType As Integer
        Automatic = 1
        Manual = 2
    End Enum

End Class
