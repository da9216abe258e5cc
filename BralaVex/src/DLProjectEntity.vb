' Reads, inserts, updates and deletes PI_ProjectEntity rows through LINQ to SQL. Reads run on a
' new BrareVio context, while saves and deletes use the inherited DataContext, so a row read
' during a save is not tracked by the context that writes it.
Imports System.Linq
Public Class DLProjectEntity
    Inherits BaseData

    Public Function GetAllProjectEntity() As IQueryable(Of PI_ProjectEntity)
        Dim db As New BrareVio

        Dim query = From a In db.PI_ProjectEntities
                    Select a
                    Order By a.ID
        Return query
    End Function

    Public Function SaveProjectEntity(ByVal projectEntity As PI_ProjectEntity) As Long
        Dim db As BrareVio = DataContext
        ' An ID of 0 marks a new row to insert; any other ID is treated as an existing row to
        ' update.
        If projectEntity.ID = 0 Then
            db.PI_ProjectEntities.InsertOnSubmit(projectEntity)
        Else
            ' The stored row is passed as the original state, so Attach can compare each member
            ' and update only those that differ.
            Dim currentData = (From a In GetAllProjectEntity() Where a.ID = projectEntity.ID).FirstOrDefault
            db.PI_ProjectEntities.Attach(projectEntity, currentData)
        End If

        db.SubmitChanges()
        Return projectEntity.ID
    End Function

    Public Function DeleteProjectEntity(ByVal projectEntityId As Long) As Long
        Try
            Dim db As BrareVio = DataContext
            Dim projectEntity = (From a In db.PI_ProjectEntities Where a.ID = projectEntityId Select a).FirstOrDefault
            db.PI_ProjectEntities.DeleteOnSubmit(projectEntity)
            db.SubmitChanges()
            Return projectEntity.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
