Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLEmployeeServices
    Inherits BaseData

    ''' <summary>
    ''' Get all employee services.
    ''' </summary>
    ''' <returns>The employee services.</returns>
    Public Shared Function GetData() As IQueryable(Of DormeVelEmployeeService)
        Return DataContext.DormeVelEmployeeServices.AsQueryable

    End Function

    ''' <summary>
    ''' Insert employee service.
    ''' </summary>
    ''' <param name="EmployeeService">The employee service.</param>
    ''' <returns>The long.</returns>
    Public Shared Function InsertEmployeeService(ByVal EmployeeService As List(Of DormeVelEmployeeService)) As Long

        ' The rows are inserted through a new context, so they are tracked apart from the shared
        ' DataContext.
        Dim dc As New BrareVio
        dc.DormeVelEmployeeServices.InsertAllOnSubmit(EmployeeService)
        dc.SubmitChanges()

        ' Always returns 0, whatever was inserted.
        Return 0

    End Function


    ''' <summary>
    ''' Updates the employee service.
    ''' </summary>
    ''' <param name="Service">The service.</param>
    ''' <returns>The long.</returns>
    Public Shared Function UpdateEmployeeService(ByVal Service As DormeVelEmployeeService) As Long

        Dim dc As BrareVio = DataContext
        Dim original As DormeVelEmployeeService = (From a In GetData()
                                                   Where a.EmployeeServicesId = Service.EmployeeServicesId
                                                   Select a).Single()

        ' The original values passed here are what LINQ to SQL compares against to choose the
        ' columns to update.
        dc.DormeVelEmployeeServices.Attach(Service, original)

        dc.SubmitChanges()

        Return original.EmployeeServicesId

    End Function

    ''' <summary>
    ''' Get employee service.
    ''' </summary>
    ''' <param name="EmployeeId">The employee id.</param>
    ''' <returns>The employee services.</returns>
    Public Shared Function GetEmployeeService(Optional ByVal EmployeeId As Int64 = 0) As IQueryable(Of DormeVelEmployeeService)

        ' An EmployeeId of 0 means no filter. The query is deferred and runs only when it is
        ' enumerated.
        If EmployeeId = 0 Then
            Return (From a In DataContext.DormeVelEmployeeServices
                   Select a).AsQueryable

        Else

            Dim dc As BrareVio = DataContext
            Return (From a In dc.DormeVelEmployeeServices
                   Select a Where a.EmployeeId = EmployeeId)

        End If

    End Function

    ''' <summary>
    ''' Delete employee service.
    ''' </summary>
    ''' <param name="EmployeeId">The employee id.</param>
    ''' <returns>The string.</returns>
    Public Shared Function DeleteEmployeeService(ByVal EmployeeId As Long) As String
        Dim dc As BrareVio = BaseData.DataContext
        ' Rows are loaded first because DeleteAllOnSubmit takes entities, not a key. When nothing
        ' matches, nothing is deleted.
        Dim employeeItems = (From a In dc.DormeVelEmployeeServices
         Select a Where a.EmployeeId = EmployeeId).ToList()
        dc.DormeVelEmployeeServices.DeleteAllOnSubmit(employeeItems)
        dc.SubmitChanges()
        ' Always returns an empty string.
        Return ""
    End Function

End Class
