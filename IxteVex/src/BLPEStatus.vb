' Returns every PE status from the data layer as serializable objects through a Shared method, so
' callers need no instance.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLPEStatus
    Inherits BaseBusiness
    ''' <summary>
    ''' Defaults to Integer.MaxValue until a query fills it.
    ''' </summary>
    <DataMember()> Property dbPEStatusId As Integer = Integer.MaxValue
    <DataMember()> Property dbPEStatusDescription As String
    ' Gets PEStatus
    Public Shared Function GetPEStatus() As List(Of BLPEStatus)

        Return (From a In DLPEStatus.GetPEStatus() Select New BLPEStatus With {.dbPEStatusDescription = a.PEStatusDescription, .dbPEStatusId = a.PEStatusId}).ToList()

    End Function
End Class
