' Keeps the status, close and modifier fields of DormeVelAgendamentor scheduling rows up to date,
' and builds read-only queries over those rows and over project rows. Each update loads rows from
' a BrareVio context by id or by filter, changes the tracked entities in place, and calls
' SubmitChanges on the same context to write them. Most methods take the shared DataContext; the
' two inspection methods wrap it in Using, and UpdateStatus creates and disposes its own BrareVio.
' The query methods return IQueryable, so the database is read only when the caller enumerates the
' result.
Imports Data.System.Linq
Imports System.Data.Linq

Partial Public Class DLAgendamentor
    Inherits BaseData

#Region "Reopen Agendamentor"

    ''' <summary>
    ''' Returns how many rows matched, not how many changed; zero matches submits nothing. Only rows
    ''' with status above 6 for this project object and service are reset, to ExecutionStarted (6).
    ''' </summary>
    Public Shared Function ReopenAgendamentorStatusForPI(ByVal pProjServiceId As Long, ByVal pProjectId As Long, ByVal pProjectObjectID As Integer, ByVal pTechnicoId As Long) As Integer
        Dim oDataContext As BrareVio = DataContext
        Dim oAgendamentor As New List(Of DormeVelAgendamentor)

        Try


            ' The join on ProjectObjectId links each slot to its project object, so the slot can
            ' be filtered by the project's ProjectId.
            Dim oAgendamentors = From a In oDataContext.DormeVelAgendamentors _
                                Join b In oDataContext.DormeVelProjectObjects On a.ProjectObjectId Equals b.ProjectObjectId _
                                 Where (b.ProjectId = pProjectId And a.ProjectObjectId = pProjectObjectID) And (a.ProjectServiceId = pProjServiceId) And a.AgendamentorStatusId > 6 _
                                 Select a


            ' ToList loads the rows so the context tracks them, and the count returned later is
            ' taken from this list.
            oAgendamentor = oAgendamentors.ToList
            ' The loaded rows change in place, so only the status and the modifier are written.
            For Each a In oAgendamentor
                a.AgendamentorStatusId = AgendamentoStatus.ExecutionStarted
                a.ModifiedUserId = pTechnicoId
            Next
            oDataContext.SubmitChanges()

            Return oAgendamentor.Count()
        Catch ex As Exception
            Throw ex
        End Try


    End Function

#End Region

    'Updates only the PI status in the Agendamentor table
    Public Shared Function UpdateStatusInAgendamento(ByVal pAgendamentoId As Integer, ByVal pStatus As Integer) As Boolean
        Dim oDataContext As BrareVio = DataContext
        Dim oAgendamentor As New DormeVelAgendamentor

        Try
            ' FirstOrDefault yields Nothing for an unknown id, and the function then returns the
            ' default False without saving anything.
            oAgendamentor = (From AG In oDataContext.DormeVelAgendamentors Where AG.AgendamentorId = pAgendamentoId Select AG).FirstOrDefault
            If oAgendamentor IsNot Nothing Then
                ' A status of 29 is kept. Any other value, including Nothing (where the <> test is
                ' Nothing and Or then yields True), is replaced. For example, 29 with pStatus 30
                ' stays 29, and 12 becomes 30. The modified date and user below are written in
                ' both cases.
                If oAgendamentor.StatusID_PI_StatusInformation <> 29 Or oAgendamentor.StatusID_PI_StatusInformation Is Nothing Then
                    oAgendamentor.StatusID_PI_StatusInformation = pStatus
                End If
                oAgendamentor.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
                ' The modifier is the slot's own technician, because this method takes no user id.
                oAgendamentor.ModifiedUserId = oAgendamentor.TechnicoId
                oDataContext.SubmitChanges()
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function InspectionClosed(ByVal pAgendamentoId As Integer, ByVal loginUserId As Integer?) As Boolean
        Try
            Using Context As BrareVio = DataContext
                Dim oAgendamentor As DormeVelAgendamentor = New DormeVelAgendamentor()
                oAgendamentor = (From AG In Context.DormeVelAgendamentors Where AG.AgendamentorId = pAgendamentoId Select AG).FirstOrDefault
                If oAgendamentor IsNot Nothing Then
                    oAgendamentor.ClosedDate = GetCurrentDateTime(Date.MinValue, 0)
                    oAgendamentor.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
                    ' A nullable comparison with Nothing gives Nothing, which If treats as False.
                    ' So Nothing, zero and negative ids all fall back to the slot's technician.
                    If (loginUserId > 0) Then
                        oAgendamentor.ModifiedUserId = loginUserId
                    Else
                        oAgendamentor.ModifiedUserId = oAgendamentor.TechnicoId
                    End If
                    Context.SubmitChanges()
                End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function InspectionReOpen(ByVal pAgendamentoId As Integer, ByVal loginUserId As Integer?) As Boolean
        Try
            Using Context As BrareVio = DataContext
                Dim oAgendamentor As DormeVelAgendamentor = New DormeVelAgendamentor()
                oAgendamentor = (From AG In Context.DormeVelAgendamentors Where AG.AgendamentorId = pAgendamentoId Select AG).FirstOrDefault
                If oAgendamentor IsNot Nothing Then
                    ' Clearing ClosedDate reverses InspectionClosed, which stamps this same field.
                    oAgendamentor.ClosedDate = Nothing
                    oAgendamentor.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
                    If (loginUserId > 0) Then
                        oAgendamentor.ModifiedUserId = loginUserId
                    Else
                        oAgendamentor.ModifiedUserId = oAgendamentor.TechnicoId
                    End If
                    Context.SubmitChanges()
                End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Shared Function UpdateStatusPI(ByVal pAgendamentorID As Integer?, ByVal pTechnicoId As Long?, ByVal pAgendamentoStatusId As AgendamentoStatus) As Integer
        Dim oDataContext As BrareVio = DataContext
        Dim oAgendamentor As New DormeVelAgendamentor
        ' The result is 1 when a row was found and updated, and 0 otherwise.
        Dim returns As Integer = 0

        Try

            oAgendamentor = (From a In oDataContext.DormeVelAgendamentors Where a.AgendamentorId = pAgendamentorID).FirstOrDefault
            If oAgendamentor IsNot Nothing Then
                oAgendamentor.AgendamentorStatusId = pAgendamentoStatusId
                ' .Date drops the time of day, so this stored ModifiedDate is midnight, whereas
                ' the other methods store the full value.
                oAgendamentor.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0).Date
                oAgendamentor.ModifiedUserId = pTechnicoId
                returns = 1
                oDataContext.SubmitChanges()
            End If
            Return returns
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ' For Close Project from PI APP
    'Update Status From Reschedule to PI and Add Technico Id in table DormeVelAgendamentor
    Public Shared Function CloseProjectPI(ByVal p_AgendamentorID As Integer?, ByVal pTechnicoId As Long) As Integer
        Dim oDataContext As BrareVio = DataContext
        Dim oAgendamentor As New List(Of DormeVelAgendamentor)

        Try
            ' Only a row still at ExecutionStarted (6) is picked up. A row at any other status is
            ' left alone and counts as 0.
            oAgendamentor = (From a In oDataContext.DormeVelAgendamentors _
                            Where a.AgendamentorId = p_AgendamentorID And a.AgendamentorStatusId = 6).ToList
            ' The loaded rows change in place, so only the status, Completed (9), and the modifier
            ' are written.
            For Each a In oAgendamentor
                a.AgendamentorStatusId = 9
                a.ModifiedUserId = pTechnicoId
            Next
            oDataContext.SubmitChanges()

            ' The returned count is the number of rows moved to 9, and it is 0 when none matched.
            Return oAgendamentor.Count
        Catch ex As Exception
            Throw ex
        End Try


    End Function

    Public Shared Function GetServiceComletedInLITE(ByVal AgendamentorId As Integer) As IQueryable(Of DormeVelAgendamentor)
        Dim oDataContext As BrareVio = DataContext
        ' Rows whose project is cancelled are excluded. A null Cancelled counts as not cancelled,
        ' because <> True on Nothing is not True.
        Return From a In oDataContext.DormeVelAgendamentors Where (a.AgendamentorId = AgendamentorId) And (a.DormeVelProjectBasic.Cancelled <> True Or a.DormeVelProjectBasic.Cancelled Is Nothing) Select a

    End Function

    Public Shared Sub ProjectStartDateUpdation(ByVal entityProjectBasics As List(Of DormeVelProjectBasic))
        Dim oDataContext As BrareVio = DataContext

        With oDataContext
            ' AttachAll adds entities that were loaded or built elsewhere to this context, so it
            ' can track them for the update.
            .DormeVelProjectBasics.AttachAll(entityProjectBasics)
            ' KeepCurrentValues reloads the database values as the originals but keeps the values
            ' held in the entities. SubmitChanges then writes every column that differs as an
            ' UPDATE.
            .Refresh(RefreshMode.KeepCurrentValues, .DormeVelProjectBasics)
            .SubmitChanges()
        End With

    End Sub


    ''' <summary>
    ''' Once a technician has started work on a project, moves that technician's other slots of the
    ''' project still at ApprovedByTechnico (4) to ExecutionStarted (6). Returns how many moved.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal pProjectId As Long?, ByVal pTechnicoId As Long?) As Integer
        ' This context is created here and disposed at End Using, so the list is loaded and saved
        ' inside the block, and the count is read before disposal.
        Using oDataContext As New BrareVio
            Dim lstAgendamentor = (From a In oDataContext.DormeVelAgendamentors
                                   Where a.ProjectId = pProjectId And a.TechnicoId = pTechnicoId And a.AgendamentorStatusId = AgendamentoStatus.ApprovedByTechnico).ToList
            For Each oAgendamentor In lstAgendamentor
                oAgendamentor.AgendamentorStatusId = AgendamentoStatus.ExecutionStarted
                oAgendamentor.ModifiedUserId = pTechnicoId
                ' Unlike ReopenAgendamentorStatusForPI, this also stamps ModifiedDate on every row
                ' it moves.
                oAgendamentor.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            Next
            oDataContext.SubmitChanges()
            Return lstAgendamentor.Count
        End Using
    End Function

    ''' <summary>
    ''' Ids of the projects whose client name and project name contain the texts given (an empty
    ''' text matches all) and, unless it is 0, whose commercial manager is GestorDeCommercialId.
    ''' </summary>
    Public Shared Function FilterProjects(ByVal ClientName As String, ByVal ProjectName As String, ByVal GestorDeCommercialId As Integer) As List(Of Integer)
        ' The query is only composed here, and each If below narrows it with another Where. It
        ' runs once, at ToList. For example, ClientName "Ana", an empty ProjectName and id 0 apply
        ' only the client filter.
        Dim query = From a In DataContext.DormeVelProjectBasics Select a
        If Not String.IsNullOrEmpty(ClientName) Then
            ' Contains becomes a SQL LIKE '%text%' match on the related client's name.
            query = From a In query Where a.DormeVelClientBasic.ClientName.Contains(ClientName)
        End If
        If Not String.IsNullOrEmpty(ProjectName) Then
            query = From a In query Where a.ProjectName.Contains(ProjectName)
        End If
        If GestorDeCommercialId <> 0 Then
            query = From a In query Where a.GestorCommercialId = GestorDeCommercialId
        End If
        ' Only the ProjectId column is selected, so the full project rows are not loaded.
        Return (From a In query Select a.ProjectId).ToList
    End Function

    ''' <summary>
    ''' The technician's slots scheduled in the given month of the given year.
    ''' </summary>
    Public Shared Function GetAgendamentorServices(ByVal Month As Integer, ByVal Year As Integer, ByVal TechnicoId As Integer) As IQueryable(Of DormeVelAgendamentor)
        ' The month and year are compared separately, so Month 3 with Year 2024 matches only March
        ' of that year. Results are ordered by ScheduleDate, earliest first.
        Return From a In DataContext.DormeVelAgendamentors
               Where a.TechnicoId = TechnicoId And a.ScheduleDate.Value.Month = Month And a.ScheduleDate.Value.Year = Year
               Order By a.ScheduleDate
               Select a
    End Function

End Class
