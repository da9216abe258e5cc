' Reads and saves PI_ProductChecklistGroup rows through the inherited DataContext with LINQ to
' SQL. One save method either inserts or updates, depending on the incoming ID. For an update it
' loads the stored row with GetProductChecklistGroup and uses it as the original state. Deletes
' look the row up by ID and submit at once.
Imports System.Data.Linq

Public Class DLProductChecklistGroup
    Inherits BralaVex.BaseData

    Public Shared Function GetAllProductChecklistGroup(ByVal productId As Integer) As IQueryable(Of PI_ProductChecklistGroup)
        ' Groups are matched on their service type column and returned in OrderNo order.
        Return (From a In DataContext.PI_ProductChecklistGroups
                Where a.PIServiceTypeId_PI_TblMasterServiceType = productId
                Select a Order By a.OrderNo).AsQueryable
    End Function

    Public Function SaveProductChecklistGroup(ByVal productChecklist As PI_ProductChecklistGroup) As Long
        Try
            Dim _DC As BrareVio = DataContext
            ' An ID of 0 marks a row that is not yet stored, so it is inserted; any other ID is
            ' treated as an existing row and updated.
            If productChecklist.ID = 0 Then
                _DC.PI_ProductChecklistGroups.InsertOnSubmit(productChecklist)
            Else
                Dim _ProductChecklistGroup As PI_ProductChecklistGroup = GetProductChecklistGroup(productChecklist.ID).FirstOrDefault
                _DC.PI_ProductChecklistGroups.Attach(productChecklist, _ProductChecklistGroup)
            End If
            _DC.SubmitChanges()
            ' Read after SubmitChanges, so a newly inserted group returns its stored ID.
            Return productChecklist.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function GetProductChecklistGroup(ByVal groupId As Long) As IQueryable(Of PI_ProductChecklistGroup)
        Return (From a In DataContext.PI_ProductChecklistGroups
                Where a.ID = groupId
                Select a).AsQueryable
    End Function

    Public Function DeleteProductChecklistGroup(ByVal groupId As Long) As Long
        Try
            Dim _DC As BrareVio = DataContext
            Dim _groups As PI_ProductChecklistGroup = (From row In _DC.PI_ProductChecklistGroups
                                           Where row.ID = groupId
                                           Select row).FirstOrDefault

            ' If no group matched, _groups is Nothing and this call throws, which the Catch passes
            ' on.
            _DC.PI_ProductChecklistGroups.DeleteOnSubmit(_groups)
            _DC.SubmitChanges()

            Return _groups.ID

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
