' Lists every designation from the data layer as serializable business objects holding a Long id
' and a description; the class offers no writes or filtering.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLDesignation
    Inherits BaseBusiness

    <DataMember()> Property dbDesignationId As Long
    <DataMember()> Property dbDescription As String

    Public Function GetAllDesignations() As List(Of BLDesignation)
        Return (From a In DLDesignation.GetAllDesignations() Select New BLDesignation With {.dbDesignationId = a.DesignationId, .dbDescription = a.Description}).ToList()
    End Function

End Class
