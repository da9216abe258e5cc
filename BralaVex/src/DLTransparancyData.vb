' Stores transparency records, with a read query over BaseData.DataContext, an insert-or-update
' keyed on ID, a count that checks names are unique, and a delete by ID. SaveOrUpdate reads the
' stored row through that shared query so it can keep the creation fields. It then attaches the
' incoming object to its own new context.
Imports Data.System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient

Public Class DLTransparancyData
    Inherits BaseData

#Region "Public Methods"
    Public Function GetTransparancyData() As IQueryable(Of PI_TransparancyData)
        Return From a As PI_TransparancyData In DataContext.PI_TransparancyDatas
    End Function

    Public Function SaveOrUpdate(ByVal pData As PI_TransparancyData) As Long
        Using ctx As New BrareVio
            ctx.Connection.Open()
            ' ID 0 marks a new record, and any other value is treated as an existing row to
            ' update.
            If pData.ID = 0 Then
                pData.CreatedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
                ctx.PI_TransparancyDatas.InsertOnSubmit(pData)
            Else
                Dim curentData = (From currentData In GetTransparancyData() Where currentData.ID = pData.ID).FirstOrDefault
                pData.CreatedUserId = curentData.CreatedUserId
                pData.CreatedDate = curentData.CreatedDate
                pData.ModifiedDate = BaseData.GetCurrentDateTime(DateTime.MinValue, 0)
                ' Attaching with the stored row as the original lets SubmitChanges compare the two
                ' and update only the columns that changed.
                ctx.PI_TransparancyDatas.Attach(pData, curentData)
            End If
            ctx.SubmitChanges()
        End Using
        Return pData.ID
    End Function
    Public Function CheckDuplicationUserGroup(ByVal name As String, ByVal Id As Long) As Integer
        Dim query As Integer
        Using ctx As New BrareVio
        ' Id 0 counts every record with this name; otherwise the record being edited is left out,
        ' so renaming record 7 to its own name counts 0.
        If Id = 0 Then
            query = (From a As PI_TransparancyData In ctx.PI_TransparancyDatas
                Where a.Name = name).Count
        Else
            query = (From a As PI_TransparancyData In ctx.PI_TransparancyDatas
                Where a.Name = name And a.ID <> Id).Count
        End If
        End Using
        Return query
    End Function
    Public Function DeleteTransparancyUserId(ByVal Id As Long) As Long
        Using ctx As New BrareVio
        Try
            Dim entity = (From a As PI_TransparancyData In ctx.PI_TransparancyDatas
                            Where a.ID = Id).FirstOrDefault
            ctx.PI_TransparancyDatas.DeleteOnSubmit(entity)
            ctx.SubmitChanges()
            Return entity.ID
        Catch ex As Exception
            Throw ex
        End Try
        End Using
    End Function
#End Region

End Class
