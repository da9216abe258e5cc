' Data access for region records, using the context inherited from BaseData. Reads return deferred
' IQueryable queries ordered by Description. Inserts, updates and deletes stage the change and
' call SubmitChanges. UpdateRegions looks up the stored row through GetRegion before attaching the
' edited entity, and CheckDuplicationForRegions counts rows that share a description so a caller
' can reject duplicates.
Imports System.Data.Linq.SqlClient

Public Class DLRegions
    Inherits BaseData

    Public Shared Function GetAllRegions() As IQueryable(Of DormeVelMastRegion)

        ' Query data 
        Dim query = From a In DataContext.DormeVelMastRegions
                    Select a
                    Order By a.Description

        Return query


    End Function


    Public Shared Function InsertRegions(ByVal entityRegion As DormeVelMastRegion) As Int64

        Dim dc As BrareVio = DataContext

        dc.DormeVelMastRegions.InsertOnSubmit(entityRegion)
        dc.SubmitChanges()

        Return entityRegion.RegionId

    End Function

    ''' <summary>
    ''' The stored row from GetRegion serves as the original in Attach, so SubmitChanges updates
    ''' only the columns that the edited entity changed.
    ''' </summary>
    Public Shared Function UpdateRegions(ByVal entityRegion As DormeVelMastRegion) As Int64

        ' Create the data context
        Dim dc As BrareVio = DataContext

        ' Get the original item to insert the changes
        Dim original As DormeVelMastRegion = GetRegion(entityRegion.RegionId).FirstOrDefault

        ' insert the updates to the item
        dc.DormeVelMastRegions.Attach(entityRegion, original)
        dc.SubmitChanges()

        ' return the region id
        Return original.RegionId

    End Function

    Public Shared Function GetRegion(ByVal regionid As Int64) As IQueryable(Of DormeVelMastRegion)

        Dim query = From a In DataContext.DormeVelMastRegions
                 Where a.RegionId = regionid
                 Select a


        Return query

    End Function
    ''' <summary>
    ''' Returns the removed region's key as a string, and any exception from SubmitChanges is
    ''' rethrown to the caller.
    ''' </summary>
    Public Shared Function DeleteRegions(ByVal regionId As Int64) As String

        ' Create the data context
        Dim dc As BrareVio = DataContext

        ' Delete the item with Linq query
        Dim original As DormeVelMastRegion = (From a In dc.DormeVelMastRegions Where a.RegionId = regionId).FirstOrDefault

        Try

            ' Delete the item and submit the change
            dc.DormeVelMastRegions.DeleteOnSubmit(original)
            dc.SubmitChanges()

            Return CStr(original.RegionId)

        Catch ex As Exception

            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' This is a substring match with % on both sides of the term, so "west" finds "Northwest", and
    ''' the results come back in Description order.
    ''' </summary>
    Public Shared Function Filteredregions(ByVal description As String) As IQueryable(Of DormeVelMastRegion)

        ' Query data 
        Dim query = From a In DataContext.DormeVelMastRegions
                    Where SqlMethods.Like(a.Description, "%" + description + "%")
                    Select a
                    Order By a.Description

        Return query

    End Function
    Public Shared Function CheckDuplicationForRegions(ByVal description As String, ByVal regionId As Integer) As Integer

        ' A regionId of 0 means a region not yet saved, so any row with the same Description
        ' counts. Otherwise the region's own row is excluded from the count.
        If regionId = Nothing Then
            Dim Count = (From a In DataContext.DormeVelMastRegions Where a.Description = description).Count

            Return Count

        Else
            Dim Count = (From a In DataContext.DormeVelMastRegions Where a.Description = description And a.RegionId <> regionId).Count

            Return Count

        End If

    End Function
End Class
