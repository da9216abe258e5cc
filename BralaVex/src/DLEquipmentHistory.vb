''' <summary>
''' Reads, saves and deletes equipment history rows. Queries run on the shared context from
''' BaseData. Saving opens its own BrareVio context but still reads the stored row through GetData
''' on the shared one, then uses that row to keep the creator fields and as the original for Attach.
''' </summary>
Public Class DLEquipmentHistory
    Inherits BaseData

    Public Shared Function GetData() As IQueryable(Of PI_EquipmentsHistory)
        ' Most recent activity comes first: a row's ModifiedDate is used when set, otherwise its
        ' CreationDate.
        Return (From a In DataContext.PI_EquipmentsHistories _
                                    Order By If(a.ModifiedDate IsNot Nothing, a.ModifiedDate, a.CreationDate) Descending _
                                    Select a)
    End Function

    Public Shared Function SaveORUpdateEquipHistory(ByVal pData As PI_EquipmentsHistory) As Long
        Using dataContext = New BrareVio
        dataContext.Connection.Open()
        ' An ID of 0 marks a new row, and any other ID is treated as an update of a stored one.
        If pData.ID = 0 Then
            pData.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
            dataContext.PI_EquipmentsHistories.InsertOnSubmit(pData)
        Else
            ' If no stored row has this ID, this is Nothing and the next line throws.
            Dim currnetData = GetData.Where(Function(ByVal currentData) currentData.ID = pData.ID).FirstOrDefault
            pData.CreatorUserId = currnetData.CreatorUserId
            pData.CreationDate = currnetData.CreationDate
            pData.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            ' Passing the stored row as the original lets the context write only the columns that
            ' differ.
            dataContext.PI_EquipmentsHistories.Attach(pData, currnetData)
        End If
        dataContext.SubmitChanges()
        Return pData.ID
        End Using
    End Function

    Public Shared Function GetEquipmentHistoryData() As IQueryable(Of PI_EquipmentsHistory)
        Return (From a In DataContext.PI_EquipmentsHistories Order By (a.ModifiedDate) Select a)
    End Function

    Public Shared Function GetAllEquipmentHistoryById(ByVal id As Integer?) As IQueryable(Of PI_EquipmentsHistory)
        Return From a In DataContext.PI_EquipmentsHistories Where a.SerialNoId = id _
                Select a
    End Function
    Public Shared Function GetName(ByVal UserId As Integer) As String
        Dim Name = (From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeId = UserId Select a.EmployeeName).FirstOrDefault
        Return Name
    End Function

    Public Shared Function DeleteEquipment(ByVal EquipmentId As Long) As String
        Try
            Dim _context = DataContext
            ' Removes every history row for the serial number, not a single entry, and "ok" is
            ' returned even when none matched.
            Dim item = (From o In _context.PI_EquipmentsHistories Where o.SerialNoId = EquipmentId Select o).ToList
            _context.PI_EquipmentsHistories.DeleteAllOnSubmit(item)
            _context.SubmitChanges()
            Return "ok"
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
