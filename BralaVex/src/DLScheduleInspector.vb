''' <summary>
''' Data access for the inspector resource allocations (PI_RESOURCE_ALLOCATOR): how many
''' inspections an inspector takes per product, in a county or, with no county, in a region.
''' </summary>
Public Class DLScheduleInspector
    Inherits BaseData

    Public Function GetAllResourcesAllocated() As IQueryable(Of PI_RESOURCE_ALLOCATOR)
        Return From a In DataContext.PI_RESOURCE_ALLOCATORs
               Select a
               Order By a.ID Descending
    End Function

    Public Function GetResourcesAllocated(ByVal id As Long) As IQueryable(Of PI_RESOURCE_ALLOCATOR)
        Return From a In DataContext.PI_RESOURCE_ALLOCATORs
               Where a.ID = id
               Select a
    End Function

    Public Function InsertResourcesAllocated(ByVal entity As PI_RESOURCE_ALLOCATOR) As Long
        Using dtx As New BrareVio
            dtx.PI_RESOURCE_ALLOCATORs.InsertOnSubmit(entity)
            dtx.SubmitChanges()
            Return entity.ID
        End Using
    End Function

    Public Function UpdateResourcesAllocated(ByVal entity As PI_RESOURCE_ALLOCATOR) As Long
        Using dtx As New BrareVio
            ' The id must exist. Creator and creation date keep their stored values.
            Dim original As PI_RESOURCE_ALLOCATOR = GetResourcesAllocated(entity.ID).FirstOrDefault
            entity.CreatorUserId = original.CreatorUserId
            entity.CreationDate = original.CreationDate
            dtx.PI_RESOURCE_ALLOCATORs.Attach(entity, original)
            dtx.SubmitChanges()
            Return entity.ID
        End Using
    End Function

    Public Function DeleteResourcesAllocated(ByVal id As Long) As String
        Using dtx As New BrareVio
            ' The id must exist; DeleteOnSubmit does not accept Nothing.
            Dim entity = (From a In dtx.PI_RESOURCE_ALLOCATORs Where a.ID = id).FirstOrDefault
            dtx.PI_RESOURCE_ALLOCATORs.DeleteOnSubmit(entity)
            dtx.SubmitChanges()
            Return entity.ID.ToString()
        End Using
    End Function

    ''' <summary>
    ''' How many other allocations (not id) give the same inspector the same product in the same
    ''' county; 0 means no duplicate.
    ''' </summary>
    Public Function CheckDuplicationForResourcesAllocated_County(ByVal employeeId As Long, ByVal id As Integer, ByVal countyId As Long, ByVal productId As Long) As Integer
        Return (From a In DataContext.PI_RESOURCE_ALLOCATORs
                Where a.EmployeeId_ch_tblemployeebasics = employeeId AndAlso a.ID_PI_County = countyId AndAlso
                      a.PIServiceType_Id_PI_TblMasterServiceType = productId AndAlso a.ID <> id).Count()
    End Function

    ''' <summary>
    ''' The same for an allocation by region: such rows carry no county, so any other county-less
    ''' allocation of the same inspector and product is a duplicate.
    ''' </summary>
    Public Function CheckDuplicationForResourcesAllocated_Region(ByVal employeeId As Long, ByVal id As Integer, ByVal regionId As Long, ByVal productId As Long) As Integer
        Return (From a In DataContext.PI_RESOURCE_ALLOCATORs
                Where a.EmployeeId_ch_tblemployeebasics = employeeId AndAlso a.ID_PI_County Is Nothing AndAlso
                      a.PIServiceType_Id_PI_TblMasterServiceType = productId AndAlso a.ID <> id).Count()
    End Function

End Class
