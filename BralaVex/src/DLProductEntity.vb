' Reads and writes product entity rows through LINQ to SQL. Reads go through the inherited
' DataContext, while save and delete each open their own BrareVio context and submit once. Saving
' an existing row relies on GetAllProductEntity to fetch its stored values before the edited copy
' is attached.
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Public Class DLProductEntity
    Inherits BaseData

    Public Function GetAllProductEntity() As IQueryable(Of PI_ProductEntity)
        Return From a In DataContext.PI_ProductEntities Select a Order By a.PIServiceTypeId_PI_tblMasterServiceType
    End Function

    Public Function GetProductEntity(ByVal id As Long) As IQueryable(Of PI_ProductEntity)
        Return From a In DataContext.PI_ProductEntities Where a.ID = id Select a
    End Function

    Public Function SaveProductEntity(ByVal pData As PI_ProductEntity) As Long

        Using db As New BrareVio
            db.Connection.Open()
            With pData
                ' An ID of 0 marks a new row, and any other ID is treated as an update.
                If .ID = 0 Then
                    .CreationDate = GetCurrentDateTime()
                    db.PI_ProductEntities.InsertOnSubmit(pData)
                Else
                    ' The stored row is read through the inherited context, not db; if no row has
                    ' this ID, currentData is Nothing and the next line throws.
                    Dim currentData As PI_ProductEntity = (From a As PI_ProductEntity In GetAllProductEntity()
                                            Where a.ID = pData.ID).FirstOrDefault
                    .CreatorUserId = currentData.CreatorUserId
                    .CreationDate = currentData.CreationDate
                    .ModifiedDate = GetCurrentDateTime()
                    ' Passing the stored row as the original lets LINQ to SQL compare column by
                    ' column and update only what changed.
                    db.PI_ProductEntities.Attach(pData, currentData)
                End If
                db.SubmitChanges()
            End With
            Return pData.ID
        End Using
    End Function

    Public Function DeleteProductEntity(ByVal Id As Long) As Boolean
        Try
            Using db As New BrareVio
                Dim objEntity = (From a In db.PI_ProductEntities Select a Where a.ID = Id).FirstOrDefault
                db.PI_ProductEntities.DeleteOnSubmit(objEntity)
                db.SubmitChanges()
            End Using
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
