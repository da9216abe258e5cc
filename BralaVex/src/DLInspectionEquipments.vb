''' <summary>
''' Loads and saves inspection equipment rows for a checklist execution. Reads filter on the
''' inherited DataContext by execution ID. A single row is saved through a new BrareVio that is
''' disposed after submit; it is inserted only when its ID is 0, with CreationDate set to local now,
''' and its ID is returned. Lists go through DataContext, and empty lists are skipped.
''' </summary>
Public Class DLInspectionEquipments
    Inherits BaseData

    Public Function GetAllInspectionEquipments(executionId As Long) As IQueryable(Of PI_InspectionEquipment)
        Return From a In DataContext.PI_InspectionEquipments Where a.ID_PI_ChecklistExecution = executionId Select a
    End Function


    Public Function SaveInspectionEquipments(ByVal pData As PI_InspectionEquipment) As Long

        Using db As New BrareVio
        db.Connection.Open()

        If pData.ID = 0 Then
            pData.CreationDate = DateTime.Now
            db.PI_InspectionEquipments.InsertOnSubmit(pData)
        End If

        db.SubmitChanges()
        End Using

        Return pData.ID

    End Function

    Public Function InsertInspectionEquipments(ByVal lstInspectionEquipments As List(Of PI_InspectionEquipment)) As Boolean
        Try
            Using db As BrareVio = DataContext
                If lstInspectionEquipments.Count > 0 Then
                    db.PI_InspectionEquipments.InsertAllOnSubmit(lstInspectionEquipments)
                    db.SubmitChanges()
                End If
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
