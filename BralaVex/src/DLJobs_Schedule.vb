' Reads, inserts and updates job schedule rows through the shared DataContext from BaseData. Both
' list queries return only active schedules. The update reads the stored row by ID and uses it as
' the original values when attaching the edited one.
Imports System.Data.Linq

Public Class DLJobs_Schedule
    Inherits BaseData

    Function GetAllJobs_Schedule() As IQueryable(Of PI_Jobs_Schedule)
        Return From a In DataContext.PI_Jobs_Schedules
               Where (a.Active Or False)
    End Function
    Function GetActiveJobs_Schedule() As IQueryable(Of PI_Jobs_Schedule)
        Return From a In DataContext.PI_Jobs_Schedules
               Where (a.Active Or False)
    End Function

    Function InsertSchedule_Details(entityClient As PI_Jobs_Schedule) As Long

        Dim lContext As BrareVio = DataContext
        lContext.PI_Jobs_Schedules.InsertOnSubmit(entityClient)
        lContext.SubmitChanges()
        Dim id As Long = entityClient.ID
        Return id
    End Function
    Function UpdateSchedule_Details(entityClient As PI_Jobs_Schedule) As Long

        Dim lContext As BrareVio = DataContext
        ' Expects a row with entityClient.ID to exist; that row's ID is what the method returns.
        Dim lResult As PI_Jobs_Schedule = GetSchedule(entityClient.ID).FirstOrDefault

        lContext.PI_Jobs_Schedules.Attach(entityClient, lResult)
        lContext.SubmitChanges()
        Return lResult.ID
    End Function
    Function GetSchedule(ScheduleID As Long) As IQueryable(Of PI_Jobs_Schedule)
        Return From a In DataContext.PI_Jobs_Schedules
               Where a.ID = ScheduleID
    End Function

End Class
