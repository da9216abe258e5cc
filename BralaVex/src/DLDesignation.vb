' Looks up DormeVelMastDesignation rows through the DataContext inherited from BaseData, giving a
' sorted list of all designations and an id lookup by exact description.
Imports System.Data.Linq.SqlClient
Imports System.Linq.Expressions
Public Class DLDesignation
    Inherits BaseData

#Region "Fetch Queries"

#Region "Get All Designations"
    Public Shared Function GetAllDesignations() As IQueryable(Of DormeVelMastDesignation)
        ' The query is deferred until enumerated and is sorted by Description.
        Return (From a In DataContext.DormeVelMastDesignations Select a).OrderBy(Function(a) a.Description)
    End Function
#End Region

#Region "Get DesignationId By Designation Name"
    Public Shared Function GetDesignationId(ByVal pDescription As String) As Integer
        Try
            Dim DesignationData As IQueryable(Of DormeVelMastDesignation)
            Dim pDesignationId As Integer = 0

            DesignationData = (From a In DataContext.DormeVelMastDesignations Where a.Description = pDescription Select a)
            If DesignationData IsNot Nothing Then
                ' When no row has this description, FirstOrDefault returns Nothing and reading
                ' DesignationId throws. The Catch below then makes the method return 0.
                pDesignationId = DesignationData.FirstOrDefault().DesignationId
            Else
                DesignationData = (From a In DataContext.DormeVelMastDesignations Select a)
                pDesignationId = DesignationData.FirstOrDefault().DesignationId
            End If
            Return pDesignationId
        Catch ex As Exception
            Return 0
        End Try
    End Function
#End Region

#End Region

End Class
