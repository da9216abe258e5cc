' Reads every row of ch_dvSysDatabases through a new BrareVio context and maps each row to a
' serializable BLSysdatabases that carries only its id and name.
Imports System.Runtime.Serialization
Imports System.Data.Linq
Imports BralaVex

<DataContract()>
Public Class BLSysdatabases
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbid As Integer = Integer.MaxValue

    <DataMember()>
    Public Property Name As String

    Public Shared Function GetSysDBs() As List(Of BLSysdatabases)
        Dim context = New BrareVio()
        Return (From a In context.ch_dvSysDatabases
                  Select New BLSysdatabases With
                  {
                    .dbid = CInt(a.dbid),
                    .Name = a.name
                  }).ToList
    End Function
End Class
