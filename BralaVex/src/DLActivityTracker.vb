''' <summary>
''' Data layer for ActivityTracker 
''' </summary>
Public Class DLActivityTracker
    Inherits BaseData

    ''' <summary>
    ''' function that will return all activities from the tracker table
    ''' </summary>
    ''' <returns>returns all activity</returns>
    Public Function GetAllActivityTracker() As IQueryable(Of PI_ActivityTracker)
        ' Deferred query over the whole table. Filters the caller adds are applied before it runs,
        ' so they execute in SQL.
        Return From a In DataContext.PI_ActivityTrackers
    End Function

    ''' <summary>
    ''' function that will save activityTracker details 
    ''' </summary>
    ''' <param name="entityActivity">entity object</param>
    ''' <returns>returns id of activity data</returns>
    Public Function InsertActivityTracker_Details(ByVal entityActivity As PI_ActivityTracker) As Long
        With DataContext
            .PI_ActivityTrackers.InsertOnSubmit(entityActivity)
            .SubmitChanges()
            Return entityActivity.ID
        End With
    End Function

    ''' <summary>
    ''' function that will update activitytracker deatails 
    ''' </summary>
    ''' <param name="entityActivity">activity object</param>
    ''' <returns>returms entity id</returns>
    Public Function UpdateActivityTracker_Details(ByVal entityActivity As PI_ActivityTracker) As Long
        With DataContext

            ' The stored row serves as the original for Attach, so only columns that differ are
            ' written. With no matching ID, currentData is Nothing and the next line fails.
            Dim currentData = GetAllActivityTracker().FirstOrDefault(Function(a) a.ID = entityActivity.ID)
            .PI_ActivityTrackers.Attach(entityActivity, currentData)
            .SubmitChanges()
            Return currentData.ID
        End With
    End Function

    ''' <summary>
    ''' function that will return acivity details based on activity id
    ''' </summary>
    Public Function GetActivityTracker(ByVal activityId As Object) As IQueryable(Of PI_ActivityTracker)
        Return From a In DataContext.PI_ActivityTrackers _
               Where a.ID = activityId _
               Select a
    End Function

    ''' <summary>
    ''' function will delete activity traker details
    ''' </summary>
    ''' <param name="scheduleId">schedule id</param>
    ''' <returns>returns status of delete transaction</returns>
    Public Function DeleteActivityTracker(ByVal scheduleId As Integer) As Boolean
        With DataContext

            ' Matches through the schedule relation, and ToList loads every row for that schedule
            ' before deleting. An empty list deletes nothing, and True is returned whenever
            ' SubmitChanges does not throw.
            Dim entity = (From a In .PI_ActivityTrackers Where a.DormeVelAgendamentor.AgendamentorId = scheduleId).ToList()
            .PI_ActivityTrackers.DeleteAllOnSubmit(entity)
            .SubmitChanges()
            Return True
        End With
    End Function
End Class
