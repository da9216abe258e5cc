Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Linq.Dynamic.Core

''' <summary>
''' Serialized as a data contract through its three DataMember properties. Its shared methods turn
''' DLRegions rows (DormeVelMastRegion) into instances of this class and back, and the instance
''' methods do the same for search and lookup.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class BLRegions
    Inherits BaseBusiness

    ''' <summary>
    ''' Stored as Long but exposed by dbRegionId as Integer, so the getter narrows the value and the
    ''' setter widens it.
    ''' </summary>
    Private _dbRegionId As Long
    Private _dbDescription As String
    Private _dbColorCode As String

    ''' <summary>
    ''' Region Detail
    ''' </summary>
    <DataMember()> _
    Public Property dbRegionId() As Integer
        Get
            ' CInt raises OverflowException when the stored Long lies outside the Integer range,
            ' but values written through the setter always fit.
            Return CInt(_dbRegionId)
        End Get
        Set(ByVal value As Integer)
            _dbRegionId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbColorCode() As String
        Get
            Return _dbColorCode
        End Get
        Set(ByVal value As String)
            _dbColorCode = value
        End Set
    End Property

    ''' <summary>
    ''' Materializes every region with ToList, copying each row into a new BLRegions with the same
    ''' id, description and colour code.
    ''' </summary>
    Public Shared Function GetAllRegions() As List(Of BLRegions)
        Return (From a In BralaVex.DLRegions.GetAllRegions()
                Select New BLRegions With {.dbRegionId = a.RegionId, _
                                                   .dbDescription = a.Description, _
                                                   .dbColorCode = a.ColorCode}).ToList()
    End Function

    Public Shared Function InsertRegions(ByVal entity As BLRegions) As Long
        ' Copies the three properties into a new DormeVelMastRegion and returns whatever Long
        ' DLRegions.InsertRegions gives back.
        Return BralaVex.DLRegions.InsertRegions(New BralaVex.DormeVelMastRegion With {.RegionId = entity.dbRegionId, _
                                                                        .Description = entity.dbDescription, _
                                                                        .ColorCode = entity.dbColorCode})
    End Function
    ''' <summary>
    ''' Method to update the Regions
    ''' </summary>
    Public Shared Function UpdateRegions(ByVal entity As BLRegions) As Long
        Return BralaVex.DLRegions.UpdateRegions(New BralaVex.DormeVelMastRegion With {.RegionId = entity.dbRegionId, _
                                                                .Description = entity.dbDescription, _
                                                                .ColorCode = entity.dbColorCode})
    End Function
    ''' <summary>
    ''' Method to get the region by regionId
    ''' </summary>
    Public Shared Function GetRegion(ByVal regionid As Long) As List(Of BLRegions)
        ' Returns a list rather than a single region, and the list is empty when
        ' DLRegions.GetRegion yields no row.
        Return (From a In BralaVex.DLRegions.GetRegion(regionid) _
                Select New BLRegions With {.dbRegionId = a.RegionId, _
                                           .dbDescription = a.Description, _
                                           .dbColorCode = a.ColorCode}).ToList()
    End Function
    ''' <summary>
    ''' Method to delete the region by regionId
    ''' </summary>
    Public Shared Function DeleteRegions(ByVal regionId As Long) As String

        Return BralaVex.DLRegions.DeleteRegions(regionId)
    End Function


    ''' <summary>
    ''' Methods to get the regions by Filter condition
    ''' </summary>
    Public Shared Function FilteredRegions(ByVal description As String) As List(Of BLRegions)
        ' The description is passed unchanged to DLRegions.Filteredregions, and this method only
        ' maps the rows it returns.
        Return (From a In BralaVex.DLRegions.Filteredregions(description) _
                Select New BLRegions With {.dbRegionId = a.RegionId, _
                                           .dbDescription = a.Description, _
                                           .dbColorCode = a.ColorCode}).ToList()
    End Function
    Public Shared Function CheckDuplicationForRegions(ByVal description As String, ByVal regionId As Integer) As Integer
        Return BralaVex.DLRegions.CheckDuplicationForRegions(description, regionId)
    End Function
    ''' <summary>
    ''' Method to get the Regions with paging
    ''' </summary>
    Public Shared Function GetPagingRegions(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRegions)
        'Fetch data From DA at this function level
        ' It will be called from Client layer
        recordCount = BralaVex.DLRegions.GetAllRegions.Count
        ' pageIndex is zero-based, so pageIndex 2 with pageSize 10 skips 20 rows and returns rows
        ' 21 to 30.
        Dim skipRecords As Integer = pageIndex * pageSize
        ' In VB, Nothing = String.Empty is True, so a null filter also takes this unfiltered
        ' branch. Here recordCount stays the count of all regions.
        If filterCondition = String.Empty Then
            Dim regionList As List(Of BLRegions) = GetReadOnlyData(BralaVex.DLRegions.GetAllRegions.Skip(skipRecords).Take(pageSize)).ToList
            recordCount = BralaVex.DLRegions.GetAllRegions.Count
            Return regionList
        Else
            ' The filter is a Dynamic LINQ expression over BLRegions property names, for example
            ' dbDescription.StartsWith("N"), so it is applied after GetReadOnlyData's projection.
            ' A malformed expression throws when parsed.
            Dim regionList As List(Of BLRegions) = GetReadOnlyData(BralaVex.DLRegions.GetAllRegions).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList
            ' With a filter, recordCount is the filtered total over all pages, counted by a second
            ' query with the same expression.
            recordCount = GetReadOnlyData(BralaVex.DLRegions.GetAllRegions).Where(filterCondition).Count
            Return regionList
        End If
    End Function
    ''' <summary>
    ''' Returns an unexecuted projection, so the Where, Skip, Take and Count that callers add
    ''' compose onto the same IQueryable before anything runs.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqRegions As IQueryable(Of BralaVex.DormeVelMastRegion)) As IQueryable(Of BLRegions)
        Return From a In iqRegions
               Select New BLRegions With {.dbRegionId = a.RegionId, _
                                          .dbDescription = a.Description, _
                                          .dbColorCode = a.ColorCode}
    End Function

    ''' <summary>
    ''' Skips existingRecordCount matching rows and returns the next pageSize rows. dataCount
    ''' receives the total number of rows matching searchText before paging.
    ''' </summary>
    Public Function GetRegionsBySelection(ByVal searchText As String, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLRegions)

        Dim iqRegions As IQueryable(Of BralaVex.DormeVelMastRegion)
        Dim dcConnection As New BralaVex.BrareVio
        Dim searchPrefix As String = searchText

        ' A null or empty searchText selects every region; otherwise the Description must start
        ' with the text, so "No" matches "North".
        If String.IsNullOrEmpty(searchPrefix) = True Then
            iqRegions = BralaVex.DLRegions.GetAllRegions
        Else
            iqRegions = BralaVex.DLRegions.GetAllRegions.Where(Function(a) a.Description.StartsWith(searchPrefix))
        End If
        ' Counted before Skip and Take, so dataCount is the full match count, not the page size.
        dataCount = iqRegions.Count

        ' Zero or a negative value means the first page. For example, existingRecordCount 20 with
        ' pageSize 10 returns matches 21 to 30.
        If existingRecordCount <= 0 Then
            iqRegions = iqRegions.Take(pageSize)
        Else
            iqRegions = iqRegions.Skip(existingRecordCount).Take(pageSize)
        End If

        Return (From Rg In iqRegions
                     Select New BLRegions With {.dbRegionId = Rg.RegionId,
                                                   .dbDescription = Rg.Description, _
                                                   .dbColorCode = Rg.ColorCode}).ToList
    End Function

    ''' <summary>
    ''' Compares lowercased, trimmed descriptions, so " north " finds "North". Returns Nothing when
    ''' no region matches, and the first row when several do.
    ''' </summary>
    Public Function GetRegionByRegion(ByVal region As String) As BLRegions
        Dim dcConnection As New BralaVex.BrareVio
        Return (From Rg In dcConnection.DormeVelMastRegions
                  Where ((Rg.Description).ToLower.Trim = region.ToLower.Trim)
                    Select New BLRegions With {.dbRegionId = Rg.RegionId, _
                              .dbDescription = Rg.Description, _
                                  .dbColorCode = Rg.ColorCode}).FirstOrDefault()
    End Function

End Class
