' Maps civil-status rows between the data layer's DormeVelMastCivilStatus entities and
' serializable business objects that carry only an id and a description. Reads (all, by id, by
' description filter, paged) project rows into new BLCivilStatus instances. Writes copy the two
' fields into a fresh entity, hand it to DLCivilStatus and return its result unchanged. Paging
' shares one projection through GetReadOnlyData, so the dynamic filter sees db* property names.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLCivilStatus
    Inherits BaseBusiness
    ''' <summary>
    ''' Exposed as Integer but stored in a Long field; only the Integer setter writes it, so the
    ''' stored value stays in Integer range and the narrowing getter does not overflow.
    ''' </summary>
    <DataMember()> Property dbCivilStatusId As Integer
        Get
            Return _dbCivilStatusId
        End Get
        Set(ByVal value As Integer)
            _dbCivilStatusId = value
        End Set
    End Property
    Private _dbCivilStatusId As Long
    <DataMember()> Property dbDescription As String

    Public Function GetAllCivilStatus() As List(Of BLCivilStatus)
        Return (From a In DLCivilStatus.GetAllCivilStatus() Select New BLCivilStatus With {.dbCivilStatusId = a.CivilStatusId, .dbDescription = a.Description}).ToList()
    End Function

    Public Function InsertCivilStatus(ByVal entity As BLCivilStatus) As Long
        ' Only the id and description are set on the new entity; no other entity property is
        ' assigned here.
        Return DLCivilStatus.InsertCivilStatus(New DormeVelMastCivilStatus With {.CivilStatusId = entity.dbCivilStatusId, _
                                                               .Description = entity.dbDescription})
    End Function

    Public Function UpdateCivilStatus(ByVal entity As BLCivilStatus) As Long
        Return DLCivilStatus.UpdateCivilStatus(New DormeVelMastCivilStatus With {.CivilStatusId = entity.dbCivilStatusId, _
                                                          .Description = entity.dbDescription})
    End Function

    ''' <summary>
    ''' Takes a Long id and returns a list rather than a single object, holding each row the data
    ''' layer returns for that id.
    ''' </summary>
    Public Function GetCivilStatus(ByVal CivilStatusId As Long) As List(Of BLCivilStatus)
        Return (From a In DLCivilStatus.GetCivilStatus(CivilStatusId) _
                Select New BLCivilStatus With {.dbCivilStatusId = a.CivilStatusId, .dbDescription = a.Description}).ToList()
    End Function

    Public Function DeleteCivilStatus(ByVal CivilStatusId As Long) As String
        Return DLCivilStatus.DeleteCivilStatus(CivilStatusId)
    End Function

    Public Function FilterCivilStatus(ByVal description As String) As List(Of BLCivilStatus)
        Return (From a In DLCivilStatus.FilterCivilStatus(description) _
                Select New BLCivilStatus With {.dbCivilStatusId = a.CivilStatusId, .dbDescription = a.Description}).ToList()
    End Function

    Public Function CheckDuplicationForCivilStatus(ByVal description As String, ByVal civilstatusId As Integer) As Integer
        Return DLCivilStatus.CheckDuplicationForCivilStatus(description, civilstatusId)
    End Function

    Public Function GetPagingCivilStatus(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLCivilStatus)
        recordCount = DLCivilStatus.GetAllCivilStatus.Count()
        Dim skipRecords As Integer = pageIndex * pageSize
        ' A Nothing filter compares equal to String.Empty in VB, so it also lands in this
        ' unfiltered branch, where recordCount is the full row count.
        If filterCondition = String.Empty Then
            recordCount = DLCivilStatus.GetAllCivilStatus.Count()
            Return GetReadOnlyData(DLCivilStatus.GetAllCivilStatus.Skip(skipRecords).Take(pageSize)).ToList()
        End If
        Dim result = GetReadOnlyData(DLCivilStatus.GetAllCivilStatus).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList()
        recordCount = GetReadOnlyData(DLCivilStatus.GetAllCivilStatus).Where(filterCondition).Count()
        Return result
    End Function

    Private Shared Function GetReadOnlyData(ByVal iqCivilStatus As IQueryable(Of DormeVelMastCivilStatus)) As IQueryable(Of BLCivilStatus)
        Return From a In iqCivilStatus Select New BLCivilStatus With {.dbCivilStatusId = a.CivilStatusId, .dbDescription = a.Description}
    End Function
End Class
