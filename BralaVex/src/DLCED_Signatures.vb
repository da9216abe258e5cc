''' <summary>
''' Reads and saves signature rows through LINQ to SQL. GetData builds a query ordered by
''' CreationDate on the shared BaseData.DataContext. The two save methods each use their own
''' BrareVio context. In those methods an ID of zero means insert and a non-zero ID means update.
''' SaveOrUpdate reads the stored row through GetData, so that row comes from a different context
''' than the one that submits.
''' </summary>
Public Class DLCED_Signatures
    Inherits BaseData

    Public Function GetData() As IQueryable(Of PI_CED_Signature)
        Return From a In BaseData.DataContext.PI_CED_Signatures
               Select a Order By a.CreationDate
    End Function
    ''' <summary>
    ''' Save data.
    ''' </summary>
    ''' <param name="lstData">Data to save.</param>
    Public Function SaveAllSignatures(ByVal lstData As List(Of PI_CED_Signature)) As Boolean
        Using dtx As New BrareVio
            Dim lstInsertData As New List(Of PI_CED_Signature)
            Dim lstUpdateData As New List(Of PI_CED_Signature)

            ' Rows with a positive ID are updated; rows with a negative ID go into neither list
            ' and are skipped.
            lstUpdateData = lstData.Where(Function(a) a.ID > 0).ToList

            If lstUpdateData.Count > 0 Then
                dtx.PI_CED_Signatures.AttachAll(lstUpdateData)
                ' Refreshing with KeepCurrentValues loads database values as the originals but
                ' keeps the attached values, so SubmitChanges finds differences to write.
                dtx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dtx.PI_CED_Signatures)
                dtx.SubmitChanges()
            End If

            lstInsertData = lstData.Where(Function(a) a.ID = 0).ToList

            If lstInsertData.Count > 0 Then
                dtx.PI_CED_Signatures.InsertAllOnSubmit(lstInsertData)
                dtx.SubmitChanges()
            End If

            ' Always returns True; a failure surfaces as an exception.
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Save or update current data.
    ''' </summary>
    ''' <param name="pData">Data for insert or update.</param>
    ''' <returns>Data ID.</returns>
    Public Function SaveOrUpdate(ByVal pData As PI_CED_Signature) As Long
        Using dtx As New BrareVio
            dtx.Connection.Open()
            If pData.ID = 0 Then
                pData.CreationDate = GetCurrentDateTime()
                dtx.PI_CED_Signatures.InsertOnSubmit(pData)
            Else
                ' If no row has this ID, currentData is Nothing and the next line throws.
                Dim currentData = (From a In GetData()
                    Where a.ID = pData.ID).FirstOrDefault
                ' The stored creator and creation date overwrite the incoming ones, so an update
                ' never changes them.
                pData.CreatorUserId = currentData.CreatorUserId
                pData.CreationDate = currentData.CreationDate
                pData.ModifiedDate = GetCurrentDateTime()
                ' Attaching with the stored row as original lets SubmitChanges compare the two and
                ' write the changed columns.
                dtx.PI_CED_Signatures.Attach(pData, currentData)

            End If
            dtx.SubmitChanges()
            Return pData.ID
        End Using
    End Function
End Class
