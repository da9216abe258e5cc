' Returns the projects whose ClientId matches an existing client row, using a new BrareVio per
' call. The inner join drops projects with no client, Distinct removes repeats, and clientId 0
' returns every client's projects.
Imports System.Data.Common
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic
Imports System.Data.Linq

Public Class DLClientProjects
    Inherits BaseData

    Public Shared Function GetProjectsForClients(Optional clientId As Integer = 0) As IQueryable(Of DormeVelProjectBasic)
        Dim dc As New BrareVio
        If clientId <> 0 Then
            Return (From a In dc.DormeVelClientBasics Join b In dc.DormeVelProjectBasics On a.ClientID Equals b.ClientId Where b.ClientId = clientId Select b).Distinct
        Else
            Return (From a In dc.DormeVelClientBasics Join b In dc.DormeVelProjectBasics On a.ClientID Equals b.ClientId Select b).Distinct
        End If
    End Function

End Class
