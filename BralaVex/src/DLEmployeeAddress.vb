' Static LINQ to SQL data access for employee address rows. Reads go through the DataContext
' member from BaseData and return queries that run only when enumerated. Inserts use a new
' BrareVio context, while updates and deletes submit through DataContext. Updates first load the
' stored row by id, then attach the incoming entity against it before submitting.
Imports System.Linq
Imports System.Data.Linq
Imports System.Web


Public Class DLEmployeeAddress
    Inherits BaseData

    Public Shared Function GetEmployeeAddress() As IQueryable(Of DormeVelEmployeeAddress)

        ' Newest first: each row is ranked by its parent employee's ModifiedDate, or by
        ' CreationDate when ModifiedDate is null.
        Return From a In DataContext.DormeVelEmployeeAddresses
               Select a
               Order By If(a.DormeVelEmployeeBasic.ModifiedDate.HasValue,
                                    a.DormeVelEmployeeBasic.ModifiedDate.Value,
                                    a.DormeVelEmployeeBasic.CreationDate) Descending

    End Function

    Public Shared Function GetEmployeeAddressForUpdate(ByVal EmployeeAddressId As Long) As DormeVelEmployeeAddress

        Return (From a In DataContext.DormeVelEmployeeAddresses
                Where a.EmployeeAddressId = EmployeeAddressId
                Select a).FirstOrDefault

    End Function

    Public Shared Function InsertEmployeeAddress(ByVal entityEmployee As DormeVelEmployeeAddress) As Long

        Dim oDB As BrareVio = New BrareVio()
        oDB.DormeVelEmployeeAddresses.InsertOnSubmit(entityEmployee)
        oDB.SubmitChanges()

        ' EmployeeAddressId is read from the entity after SubmitChanges, so any value filled in on
        ' submit is returned.
        Return entityEmployee.EmployeeAddressId

    End Function

    Public Shared Function UpdateEmployeeAddress(ByVal EmployeeAddress As DormeVelEmployeeAddress) As Long

        Dim db As BrareVio = DataContext
        Dim EmployeeAddressToUpdate As DormeVelEmployeeAddress = GetEmployeeAddressForUpdate(EmployeeAddress.EmployeeAddressId)
        ' The loaded row is passed as the original state, so LINQ to SQL compares the incoming
        ' values with it when building the update.
        db.DormeVelEmployeeAddresses.Attach(EmployeeAddress, EmployeeAddressToUpdate)
        db.SubmitChanges()

        Return EmployeeAddressToUpdate.EmployeeAddressId

    End Function

    Public Shared Function EditEmployeeAddress(ByVal EmployeeId As Long) As IQueryable(Of DormeVelEmployeeAddress)

        Return From a In DataContext.DormeVelEmployeeAddresses
               Where a.EmployeeId = EmployeeId
               Select a

    End Function

    Public Shared Function DeleteEmployeeAddress(ByVal EmployeeId As Long) As String

        Dim db As BrareVio = DataContext
        ' Only the first address found for the employee is deleted, and that employee id is
        ' returned as text.
        Dim EmployeeAddressToDelete As DormeVelEmployeeAddress = (From a In db.DormeVelEmployeeAddresses
                                                                Where a.EmployeeId = EmployeeId
                                                                Select a).FirstOrDefault
        db.DormeVelEmployeeAddresses.DeleteOnSubmit(EmployeeAddressToDelete)
        db.SubmitChanges()

        Return CStr(EmployeeAddressToDelete.EmployeeId.Value)

    End Function

End Class
