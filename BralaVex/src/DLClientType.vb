' Provides LINQ to SQL access to client type records: sorted listing, lookup by key, insert,
' update, delete, substring search and a duplicate count on descriptions. Most functions share the
' DataContext inherited from BaseData. GetData builds its query on a separately created BrareVio.
' Queries are returned unexecuted and run when enumerated, while insert, update and delete submit
' their changes before returning a key.
Imports System.Web.UI
Imports System.Web.UI.WebControls.WebControl
Imports System.Web
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq

Imports BralaVex.BaseData

Public Class DLClientType
    Inherits BaseData
    ''' <summary>
    ''' The query is deferred, so sorting by description happens in the database when the result is
    ''' enumerated.
    ''' </summary>
    Public Shared Function GetAllClientTypes() As IQueryable(Of DormeVelMastClientType)
        Dim str = From i In DataContext.DormeVelMastClientTypes
                  Select i
                  Order By i.Description
        Return str
    End Function

    ''' <summary>
    ''' The new entity is queued and submitted at once, and the key it holds afterwards is returned.
    ''' </summary>
    Public Shared Function InsertClientTypes(entityClient As DormeVelMastClientType) As Int64
        Dim db As BrareVio = DataContext
        db.DormeVelMastClientTypes.InsertOnSubmit(entityClient)
        db.SubmitChanges()
        Return entityClient.ClientTypeId
    End Function

    ''' <summary>
    ''' Attach pairs the caller's entity with the row currently stored under the same key, so only
    ''' changed columns are written. The id returned is taken from that stored row.
    ''' </summary>
    Public Shared Function UpdateClientTypes(entityClient As DormeVelMastClientType) As Int64
        Dim db As BrareVio = DataContext
        Dim original = GetClientType(entityClient.ClientTypeId).FirstOrDefault()
        db.DormeVelMastClientTypes.Attach(entityClient, original)
        db.SubmitChanges()
        Return original.ClientTypeId
    End Function
    Public Shared Function GetClientType(ClientTypeId As Int64) As IQueryable(Of DormeVelMastClientType)

        Dim str = From i In DataContext.DormeVelMastClientTypes
                  Where (i.ClientTypeId = ClientTypeId)
                  Select i
        Return str
    End Function
    Public Shared Function DeleteClientTypes(clienttypeId As Int64) As String
        Dim client As DormeVelMastClientType

        Try
            Dim db As BrareVio = DataContext
            ' The row is looked up by key and then marked for deletion. The Int64 key is returned
            ' through the String result type.
            client = (From a In DB.DormeVelMastClientTypes Where a.ClientTypeId = clienttypeId Select a).FirstOrDefault()

            db.DormeVelMastClientTypes.DeleteOnSubmit(client)
            db.SubmitChanges()
            Return client.ClientTypeId
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Surrounding the input with % gives a contains-style LIKE search, so "cor" matches
    ''' "Corporate". The results are ordered by description.
    ''' </summary>
    Public Shared Function FilterClientType(ByVal description As String) As IQueryable(Of DormeVelMastClientType)
        Dim queryResult = From a In DataContext.DormeVelMastClientTypes
                          Where SqlMethods.Like(a.Description, "%" & description & "%")
                          Select a
        Order By a.Description
        Return queryResult
    End Function
    ''' <summary>
    ''' Passing 0 counts every row with the description, as for a new record. Any other id leaves
    ''' that record out, so renaming id 3 to a description used only by itself yields 0, while a
    ''' clash with another row yields 1 or more.
    ''' </summary>
    Public Shared Function CheckDuplicationForClientType(ByVal description As String, ByVal clienttypeId As Int32) As Integer
        Dim iReturn As Integer
        If (clienttypeId = 0) Then
            iReturn = (From da In DataContext.DormeVelMastClientTypes
                       Where da.Description = description
                       Select da).Count
        Else
            iReturn = (From da In DataContext.DormeVelMastClientTypes
                       Where da.Description = description And
                       da.ClientTypeId <> clienttypeId
                       Select da).Count
        End If
        Return iReturn
    End Function
    Public Shared Function GetData() As IQueryable(Of DormeVelMastClientType)
        ' This query is bound to its own new BrareVio instead of the DataContext property,
        ' and it applies no ordering.
        Dim db As New BrareVio
        ' With no Select clause, the query yields whole client type entities tracked by that
        ' separate context.
        Dim str = From a In db.DormeVelMastClientTypes
        Return str
    End Function
End Class
