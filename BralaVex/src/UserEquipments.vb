' Manages user equipment records as soft-deletable rows. Reads and deletes go through the shared
' DataContext from BaseData, while SaveOrUpdate opens its own BrareVio context for each call.
' Delete only sets Removed and a modified time, and the duplicate check ignores removed rows.
Imports System.Linq
Imports System.Linq.Expressions

Public Class UserEquipments
    Inherits BaseData

    ''' <summary>
    ''' Get UserWise UserEquipment Data
    ''' </summary>
    ''' <param name="employeeId"></param>
    ''' <remarks></remarks>
    Public Function GetUserData(employeeId As Integer, userEquipmentId As Integer) As IQueryable(Of PI_UserEquipment)
        Return From query In DataContext.PI_UserEquipments Where _
                query.EmployeeId_DormeVelEmployeeBasics = employeeId And _
                query.ID = userEquipmentId

    End Function


    ''' <summary>
    ''' Get DataTable 
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetData() As IQueryable(Of PI_UserEquipment)
        Return DataContext.PI_UserEquipments.AsQueryable()
    End Function

    ''' <summary>
    ''' Save or Insert data
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <remarks></remarks>
    Public Function SaveOrUpdate(pData As PI_UserEquipment) As Long
        Using objDataContext As New BrareVio
        objDataContext.Connection().Open()

        If (pData.ID = 0) Then
            pData.CreationDate = BaseData.GetCurrentDateTime()
            pData.Removed = False
            objDataContext.PI_UserEquipments.InsertOnSubmit(pData)

        Else
            ' The original row comes from the shared DataContext, not objDataContext, so Attach
            ' can compare its old values with pData. Its creator fields are copied first so that
            ' an update keeps them.
            Dim original = GetData().FirstOrDefault(Function(currentData) currentData.ID = pData.ID)
            pData.CreateUserId = original.CreateUserId
            pData.CreationDate = original.CreationDate
            pData.ModifiedDate = BaseData.GetCurrentDateTime()
            ' Saving an existing record also restores it if it had been soft-deleted.
            pData.Removed = False
            objDataContext.PI_UserEquipments.Attach(pData, original)
        End If
        objDataContext.SubmitChanges()

        Return pData.ID
        End Using
    End Function


    Public Shared Function CheckDuplicationForUserEquipment(equipmentId As Integer, userEquipmentId As Integer, employeeId As Integer) As Integer
        Dim cnt As Integer
        ' A userEquipmentId of 0 means a new record, so every live row for that equipment and
        ' employee counts. Otherwise the record itself is excluded, so re-saving record 5 with the
        ' same equipment gives 0, not 1. A null Removed counts as not removed.
        If userEquipmentId = 0 Then
            cnt = (From a In DataContext.PI_UserEquipments Where a.ID_DormeVelEquipmentSerialNumbers = equipmentId And _
                        a.EmployeeId_DormeVelEmployeeBasics = employeeId And a.Removed.GetValueOrDefault(False) = False).Count()
        Else
            cnt = (From a In DataContext.PI_UserEquipments Where a.ID_DormeVelEquipmentSerialNumbers = equipmentId And _
                        a.EmployeeId_DormeVelEmployeeBasics = employeeId And a.Removed.GetValueOrDefault(False) = False And a.ID <> userEquipmentId).Count()
        End If

        Return cnt
    End Function


    ''' <summary>
    ''' Delete UserEquipmnet Data as Removed=true
    ''' </summary>
    ''' <param name="userEquipmentId"></param>
    ''' <returns></returns>
    Public Shared Function Delete(userEquipmentId As Integer) As Boolean
        Dim isSuccess As Boolean
        Dim objDataContext As BrareVio = DataContext
        Dim objUserEquipment As New PI_UserEquipment
        Try
            ' The entity is loaded through the same context that later submits, so the change to
            ' Removed is tracked. If no row has this ID, the method returns False.
            objUserEquipment = (From AG In objDataContext.PI_UserEquipments Where AG.ID = userEquipmentId).FirstOrDefault()

            If (objUserEquipment IsNot Nothing) Then
                objUserEquipment.Removed = True
                objUserEquipment.ModifiedDate = GetCurrentDateTime()
                objDataContext.SubmitChanges()
                isSuccess = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return isSuccess
    End Function

End Class
