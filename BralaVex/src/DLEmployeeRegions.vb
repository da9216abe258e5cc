' Reads and writes employee-region rows through LINQ to SQL. Reads, update and delete use the
' shared context from BaseData, while insert builds a new BrareVio context. The update method
' loads the stored row through GetData, then attaches the caller's entity against it before
' submitting. The queries returned are deferred and run only when enumerated.
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLEmployeeRegions
    Inherits BaseData

    Public Shared Function GetData() As IQueryable(Of DormeVelEmployeeRegion)
        Return From a In DataContext.DormeVelEmployeeRegions
               Select a

    End Function


    ''' <summary>
    ''' Queues the whole list on a fresh context and saves it in one SubmitChanges; it always
    ''' returns 0, not a new id.
    ''' </summary>
    Public Shared Function InsertEmployeeRegion(ByVal EmployeeRegion As List(Of DormeVelEmployeeRegion)) As Long


        Dim dc As New BrareVio
        dc.DormeVelEmployeeRegions.InsertAllOnSubmit(EmployeeRegion)
        dc.SubmitChanges()

        Return 0

    End Function

    Public Shared Function UpdateEmployeeRegion(ByVal Region As DormeVelEmployeeRegion) As Long

        Dim dc As BrareVio = DataContext
        ' Single throws when no row, or more than one row, has this EmployeeRegionId.
        Dim original As DormeVelEmployeeRegion = (From a In GetData()
                                                  Where a.EmployeeRegionId = Region.EmployeeRegionId
                                                  Select a).Single()

        ' Attaching with the stored row as the original state marks the passed entity as modified,
        ' so SubmitChanges writes it as an update.
        dc.DormeVelEmployeeRegions.Attach(Region, original)

        dc.SubmitChanges()


        Return original.EmployeeRegionId

    End Function


    Public Shared Function GetEmployeeRegion(Optional ByVal EmployeeId As Int64 = 0) As IQueryable(Of DormeVelEmployeeRegion)

        ' An EmployeeId of 0, the default, applies no filter and returns every row.
        If EmployeeId = 0 Then
            Return From a In DataContext.DormeVelEmployeeRegions
            Select a
        Else
            Return From a In DataContext.DormeVelEmployeeRegions
             Select a Where a.EmployeeId = EmployeeId

        End If

    End Function

    Public Shared Function DeleteEmployeeRegion(ByVal EmployeeId As Long) As String

        Dim dc As BrareVio = BaseData.DataContext
        ' ToList loads the matching rows so they can be queued for deletion; with no matches
        ' nothing is deleted and "" is still returned.
        Dim employeeRegion = (From a In dc.DormeVelEmployeeRegions
         Select a Where a.EmployeeId = EmployeeId).ToList()

        dc.DormeVelEmployeeRegions.DeleteAllOnSubmit(employeeRegion)
        dc.SubmitChanges()

        Return ""

    End Function

End Class
