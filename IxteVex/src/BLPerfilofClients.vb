' Maps client-profile rows between DormeVelMastPerfilOfClient entities and serializable business
' objects with an id and a description, through Shared methods only, so no instance is needed.
' Reads project rows into new objects. Inserts and updates copy both fields into a fresh entity
' and return the data layer's Long result unchanged, and deletes return its String result. Paging
' projects through GetReadOnlyData before any dynamic filter, so filter text uses db* names.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization
''' <summary>
''' Marked Serializable as well as DataContract, so it also suits serializers that read fields
''' rather than data members.
''' </summary>
<Serializable()> <DataContract()> _
Public Class BLPerfilofClients
    Inherits BaseBusiness

    <DataMember()> Public Property dbPerfilOfClientId As Int32
        Get
            Return _dbPerfilOfClientId
        End Get
        Set(ByVal value As Int32)
            _dbPerfilOfClientId = value
        End Set
    End Property
    Private _dbPerfilOfClientId As Long
    <DataMember()> Public Property dbDescription As String

#Region " Public Methods "

    Public Shared Function GetAllPerfilOfClients() As List(Of BLPerfilofClients)
        Return (From a In DLPerfilofClient.GetAllPerfilOfClients()
                Select New BLPerfilofClients With {.dbPerfilOfClientId = a.PerfilOfClientId, .dbDescription = a.Description}).ToList()
    End Function


    Public Shared Function GetPagingPerfilOfClients(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLPerfilofClients)
        ' recordCount is set on both branches: the full row count when there is no filter,
        ' otherwise the count from applying the same filter in a second query.
        Dim skipRecords As Integer = pageIndex * pageSize
        If filterCondition = String.Empty Then
            recordCount = DLPerfilofClient.GetAllPerfilOfClients.Count()
            Return GetReadOnlyData(DLPerfilofClient.GetAllPerfilOfClients.Skip(skipRecords).Take(pageSize)).ToList()
        End If
        ' Filter, then page: with pageIndex 1 and pageSize 25, rows 26 to 50 of the filtered set
        ' come back, while recordCount holds the whole filtered total.
        Dim result = GetReadOnlyData(DLPerfilofClient.GetAllPerfilOfClients).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList()
        recordCount = GetReadOnlyData(DLPerfilofClient.GetAllPerfilOfClients()).Where(filterCondition).Count()
        Return result
    End Function

    ''' <summary>
    ''' Composes the projection onto the query without running it, so Where, Skip and Take added
    ''' afterwards extend the same query.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqPerfilOfClients As IQueryable(Of DormeVelMastPerfilOfClient)) As IQueryable(Of BLPerfilofClients)
        Return From a In iqPerfilOfClients Select New BLPerfilofClients With {.dbPerfilOfClientId = a.PerfilOfClientId, .dbDescription = a.Description}
    End Function

    Public Shared Function InsertPerfilOfClients(ByVal entity As BLPerfilofClients) As Long
        Return DLPerfilofClient.InsertPerfilOfClients(New DormeVelMastPerfilOfClient With {.PerfilOfClientId = entity.dbPerfilOfClientId, _
                                                               .Description = entity.dbDescription})
    End Function

    Public Shared Function UpdatePerfilOfClients(ByVal entity As BLPerfilofClients) As Long
        Return DLPerfilofClient.UpdatePerfilOfClients(New DormeVelMastPerfilOfClient With {.PerfilOfClientId = entity.dbPerfilOfClientId, _
                                                          .Description = entity.dbDescription})
    End Function

    Public Shared Function GetPerfilOfClient(ByVal perfilofClientid As Long) As List(Of BLPerfilofClients)
        Return (From a In DLPerfilofClient.GetPerfilOfClient(perfilofClientid) _
                Select New BLPerfilofClients With {.dbPerfilOfClientId = a.PerfilOfClientId, .dbDescription = a.Description}).ToList()
    End Function

    Public Shared Function DeletePerfilofClients(ByVal perfilofClientId As Long) As String
        Return DLPerfilofClient.DeletePerfilOfClients(perfilofClientId)
    End Function

    Public Shared Function FilteredPerfilofClients(ByVal description As String) As List(Of BLPerfilofClients)
        Return (From a In DLPerfilofClient.FilteredPerfilofClients(description) _
                Select New BLPerfilofClients With {.dbPerfilOfClientId = a.PerfilOfClientId, .dbDescription = a.Description}).ToList()
    End Function

    Public Shared Function CheckDuplicationForPerfilOfClients(ByVal description As String, ByVal perfilofClientId As Integer) As Integer
        Return DLPerfilofClient.CheckDuplicationForPerfilOfClients(description, perfilofClientId)
    End Function

#End Region


End Class
