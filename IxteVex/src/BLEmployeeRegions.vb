' Exposes employee-region links as serializable business objects, converting between them and
' DormeVelEmployeeRegion entities handled by DLEmployeeRegions. Reads build a query from GetQuery,
' filter it by employee, and project it through GetData, which also copies the linked master
' region's Description and ColorCode; nothing runs until ToList enumerates it. Writes map each
' object with the inherited MapToLinqEntity and hand the entities to the data layer.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()> _
Public Class BLEmployeeRegions
    Inherits BaseBusiness
    ''' <summary>
    ''' Int32.MaxValue marks a key that was never set; rows read through GetData overwrite all three
    ''' keys.
    ''' </summary>
    <DataMember()> Public Property dbEmployeeRegionId As Integer = Int32.MaxValue
        'Primary Key
    <DataMember()> Public Property dbEmployeeId As Integer = Int32.MaxValue
    <DataMember()> Public Property dbRegionId As Integer = Int32.MaxValue
    <DataMember()> Public Property dbDescription As String
    <DataMember()> Public Property dbColorCode As String


    Public Function GetEmployeeRegion(ByVal EmployeeId As Integer) As List(Of BLEmployeeRegions)
        DLEmployeeRegions.GetEmployeeRegion(EmployeeId)
        Dim iqBLEmployeeRegions = From a In GetQuery()
                                  Where a.EmployeeId = EmployeeId
                                  Select a
        Return GetData(iqBLEmployeeRegions).ToList

    End Function
    ''' <summary>
    ''' Maps every item before one data-layer call, so the whole list goes in a single insert; an
    ''' empty list passes an empty entity list, and the returned Integer comes straight from
    ''' DLEmployeeRegions.
    ''' </summary>
    Public Function InsertEmployeeRegion(ByVal EmployeeRegions As List(Of BLEmployeeRegions)) As Integer
        Dim EmployeeRegionList As List(Of DormeVelEmployeeRegion) = New List(Of DormeVelEmployeeRegion)
        For index = 0 To EmployeeRegions.Count - 1 Step +1
            Dim lqEmployeeRegion As DormeVelEmployeeRegion = New DormeVelEmployeeRegion
            MapToLinqEntity(EmployeeRegions(index), lqEmployeeRegion)
            EmployeeRegionList.Add(lqEmployeeRegion)
        Next

        Return DLEmployeeRegions.InsertEmployeeRegion(EmployeeRegionList)
    End Function

    Public Function UpdateEmployeeRegion(ByVal EmployeeRegion As BLEmployeeRegions) As Long
        Dim lqEmployeeRegion As DormeVelEmployeeRegion = New DormeVelEmployeeRegion
        MapToLinqEntity(EmployeeRegion, lqEmployeeRegion)
        Return DLEmployeeRegions.UpdateEmployeeRegion(lqEmployeeRegion)
    End Function
    Public Function DeleteEmployeeRegion(ByVal EmployeeId As Long) As String
        Return DLEmployeeRegions.DeleteEmployeeRegion(EmployeeId)
    End Function
    Public Function EditEmployeeRegion(ByVal EmployeeId As Long) As List(Of BLEmployeeRegions)
        Dim iqBLEmployeeRegion = From a In GetQuery()
                Where a.EmployeeId = EmployeeId
                Select a

        Return GetData(iqBLEmployeeRegion).ToList

    End Function

    Private Shared Function GetQuery() As IQueryable(Of DormeVelEmployeeRegion)
        ' Base query for both read methods; the employee filter is composed on top of the query
        ' returned here.
        Return DLEmployeeRegions.GetEmployeeRegion(0)
    End Function

    Private Shared Function GetData(ByVal pqEmployeeRegions As IQueryable(Of DormeVelEmployeeRegion)) As IQueryable(Of BLEmployeeRegions)
        ' A null RegionId or EmployeeId becomes 0 here, unlike the MaxValue default of an unset
        ' object.
        Return From a In pqEmployeeRegions
               Select New BLEmployeeRegions With {.dbRegionId = a.RegionId.GetValueOrDefault(0),
                                                  .dbEmployeeId = a.EmployeeId.GetValueOrDefault(0),
                    .dbEmployeeRegionId = a.EmployeeRegionId,
                .dbDescription = a.DormeVelMastRegion.Description, .dbColorCode = a.DormeVelMastRegion.ColorCode}
    End Function


End Class
