' Closes and reopens projects, establishments (project objects), services and agendamentors. It
' does this by setting or clearing end dates, writing status ids, removing a project's status-15
' history row, and moving an agendamentor from status 9 back to 6. Each write loads a row by id
' with FirstOrDefault, changes it and submits at once, so a sequence of calls is not atomic. The
' two Boolean checks only query, reporting whether any open rows remain for a project or
' agendamentor id.
Imports System.Data.Linq

''' <summary>
''' Most methods open their own BrareVio, so each call commits on its own. ReOpenAgendamentor
''' and the two checks use BaseData.DataContext.
''' </summary>
Public Class DLStatusMaintenance
    Inherits BaseData

    Public Shared Function UpdateEstablishmentoEnddate(ByVal ProjectObjectId As Long) As Boolean
        Dim db As New BrareVio
        Try
            ' When no row matches, FirstOrDefault yields Nothing and the EndDate assignment raises
            ' a NullReferenceException, which is rethrown; True comes back only after
            ' SubmitChanges succeeds.
            db.DormeVelProjectObjects.Where(Function(a) a.ProjectObjectId = ProjectObjectId).Select(Function(a) a).FirstOrDefault.EndDate = Now
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function UpdateProjectEnddate(ByVal ProjectId As Long) As Boolean
        Dim db As New BrareVio
        Try
            ' Same lookup and failure behaviour as UpdateEstablishmentoEnddate, applied to the
            ' project row instead of an establishment.
            db.DormeVelProjectBasics.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a).FirstOrDefault.EndDate = Now
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function ResetEstablishmentoEnddate(ByVal ProjectObjectId As Long) As Boolean
        Dim db As New BrareVio
        Try
            ' Assigning Nothing clears the end date, reopening the establishment; an unknown id
            ' throws just as in the update.
            db.DormeVelProjectObjects.Where(Function(a) a.ProjectObjectId = ProjectObjectId).Select(Function(a) a).FirstOrDefault.EndDate = Nothing
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function DeleteProjectCompletionInStatusHistory(ByVal ProjectId As Long) As Boolean
        Dim db As New BrareVio
        ' Only the first status-15 row for the project is deleted, so duplicates would remain.
        ' With no match nothing is submitted, and True is still returned.
        Dim StatusHistory = db.PI_StatusHistories.Where(Function(a) a.ProjectId_DormeVelProjectBasics = ProjectId And a.StatusID = 15).FirstOrDefault
        If Not StatusHistory Is Nothing Then
            db.PI_StatusHistories.DeleteOnSubmit(StatusHistory)
            db.SubmitChanges()
        End If

        Return True
    End Function
    Public Shared Function ResetProjectEnddate(ByVal ProjectId As Long) As Boolean
        Dim db As New BrareVio
        Try
            ' Clears the project end date; an unknown project id throws like the other end-date
            ' methods.
            db.DormeVelProjectBasics.Where(Function(a) a.ProjectId = ProjectId).Select(Function(a) a).FirstOrDefault.EndDate = Nothing
            db.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function ReOpenAgendamentor(ByVal p_AgendamentorID As Integer?, pTechnicoId As Long) As Integer
        'reopens an agendamentor changing its agendamentor status from 9 (Completed) to 6(Compleed without Certificate)
        Dim db As BrareVio = BaseData.DataContext
        Dim resultAgendamentor As New List(Of DormeVelAgendamentor)
        Dim updatedAgendamentors As New List(Of DormeVelAgendamentor)

        Try
            ' Only rows currently at status 9 are picked, so an agendamentor at any other status
            ' is left untouched and the method returns 0.
            resultAgendamentor = db.DormeVelAgendamentors _
                         .Where(Function(a) a.AgendamentorStatusId = 9 And a.AgendamentorId = p_AgendamentorID) _
                         .Select(Function(a) a).ToList
            ' The copies carry only the listed columns, with status forced to 6 and ModifiedUserId
            ' set to pTechnicoId. Every other column of a copy keeps its default value.
            updatedAgendamentors = resultAgendamentor.Select(Function(a) New DormeVelAgendamentor With {
                                                                                                     .AgendamentorId = a.AgendamentorId,
                                                                                                     .TechnicoId = a.TechnicoId,
                                                                                                     .ProjectObjectId = a.ProjectObjectId,
                                                                                                     .ProjectServiceId = a.ProjectServiceId,
                                                                                                      .ScheduleDate = a.ScheduleDate,
                                                                                                      .AgendamentorStatusId = 6,
                                                                                                      .ModifiedUserId = pTechnicoId,
                                                                                                      .ProjectId = a.ProjectId,
                                                                                                      .ServiceComletedInLITE = a.ServiceComletedInLITE}).ToList
            db = BaseData.DataContext
            ' AttachAll registers the copies as unchanged. Refresh with KeepCurrentValues then
            ' loads the database values as originals while keeping the copies' values as current,
            ' so SubmitChanges sees status 6 and the modifier as changes and writes them.
            db.DormeVelAgendamentors.AttachAll(updatedAgendamentors)
            db.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, db.DormeVelAgendamentors)
            db.SubmitChanges()
            ' The count of rows found at status 9, which equals the number of copies attached and
            ' submitted.
            Return resultAgendamentor.Count
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Matching rows are materialised into a list and counted in memory. When the project has no
    ''' 'O' objects at all the count is 0, so it also reports True.
    ''' </summary>
    Public Shared Function AllEstablismentsClosedForProject(ByVal ProjectId As Long) As Boolean
        Dim resultPojectObjects As New List(Of DormeVelProjectObject)
        Dim db As BrareVio = BaseData.DataContext
        Try
            'ret true if all estbs have and end Date 
            Return db.DormeVelProjectObjects _
                          .Where(Function(a) a.ProjectId = ProjectId And a.GoObjectType = "O" And a.EndDate = Nothing) _
                          .Select(Function(a) a).ToList.Count = 0

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' True when no row with this id has a status other than 9; an id that matches nothing likewise
    ''' gives True.
    ''' </summary>
    Public Shared Function AllServicesClosedForEstablishment(ByVal p_AgendamentorID As Integer?) As Boolean
        Dim resultAgendamentor As New List(Of DormeVelAgendamentor)
        Dim db As BrareVio = BaseData.DataContext

        Try
            'ret true if all services are completed
            Return db.DormeVelAgendamentors _
                          .Where(Function(a) a.AgendamentorStatusId <> 9 And a.AgendamentorId = p_AgendamentorID) _
                          .Select(Function(a) a).ToList.Count = 0

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' A missing service is skipped and True is still returned, unlike the end-date methods which
    ''' throw. StatusId is written without checking it against any list.
    ''' </summary>
    Public Shared Function UpdateServierStatus(ByVal pProjectServiceId As Long, StatusId As Integer) As Boolean
        Dim db As New BrareVio
        Try
            Dim Service = db.DormeVelProjectServices.Where(Function(a) a.ProjectServiceId = pProjectServiceId).Select(Function(a) a).FirstOrDefault
            If Not Service Is Nothing Then
                Service.StatusID_PI_StatusInformation = StatusId
                db.SubmitChanges()
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as UpdateServierStatus for a project object: an unknown id submits nothing and
    ''' still returns True.
    ''' </summary>
    Public Shared Function UpdateProjectObjectStatus(ByVal pProjectObjectId As Long, StatusId As Integer) As Boolean
        Dim db As New BrareVio
        Try
            Dim ProjectObject = db.DormeVelProjectObjects.Where(Function(a) a.ProjectObjectId = pProjectObjectId).Select(Function(a) a).FirstOrDefault
            If Not ProjectObject Is Nothing Then
                ProjectObject.StatusID_PI_StatusInformation = StatusId
                db.SubmitChanges()
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This is an instance method, unlike the rest. The row must match both project id and client
    ''' id, so a wrong client leaves the project unchanged yet returns True.
    ''' </summary>
    Public Function UpdateProjectStatus(ByVal pProjectId As Long, StatusId As Integer, clientID As Integer) As Boolean
        Dim db As New BrareVio
        Try
            Dim Project = db.DormeVelProjectBasics.Where(Function(a) a.ProjectId = pProjectId And a.ClientId = clientID).Select(Function(a) a).FirstOrDefault
            If Not Project Is Nothing Then
                Project.StatusID_PI_StatusInformation = StatusId
                db.SubmitChanges()
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
