' Reads and writes civil status records through LINQ to SQL, using the DataContext inherited from
' BaseData. Read functions return deferred queries that run only when the caller enumerates them.
' Write functions call SubmitChanges before returning the record key. The duplicate count lets
' callers test a description before an insert or update.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls.WebControl
Imports System.Web
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq

Imports BralaVex.BaseData

Public Class DLCivilStatus
    Inherits BralaVex.BaseData

    ''' <summary>
    ''' Rows are fetched and sorted by description only when the returned query is enumerated.
    ''' </summary>
    Public Shared Function GetAllCivilStatus() As IQueryable(Of DormeVelMastCivilStatus)

        Dim str = From i In DataContext.DormeVelMastCivilStatus
        Select i
        Order By i.Description
        Return str

    End Function

    ''' <summary>
    ''' The returned key is read from the entity after SubmitChanges has stored it.
    ''' </summary>
    Public Shared Function InsertCivilStatus(entityClient As DormeVelMastCivilStatus) As Int64
        Dim db As BrareVio = DataContext
        db.DormeVelMastCivilStatus.InsertOnSubmit(entityClient)
        db.SubmitChanges()
        Return entityClient.CivilStatusId
    End Function

    ''' <summary>
    ''' The stored row, loaded by key, is attached as the original state of the incoming entity.
    ''' SubmitChanges then writes the differences between the two as an update, and the key returned
    ''' comes from that stored row.
    ''' </summary>
    Public Shared Function UpdateCivilStatus(entityClient As DormeVelMastCivilStatus) As Int64

        Dim db As BrareVio = DataContext
        Dim original = GetCivilStatus(entityClient.CivilStatusId).FirstOrDefault()
        db.DormeVelMastCivilStatus.Attach(entityClient, original)
        db.SubmitChanges()
        Return original.CivilStatusId

    End Function
    Public Shared Function GetCivilStatus(CivilStatusId As Int64) As IQueryable(Of DormeVelMastCivilStatus)

        Dim str = From i In DataContext.DormeVelMastCivilStatus
                  Where (i.CivilStatusId = CivilStatusId)
                   Select i
        Return str

    End Function
    Public Shared Function DeleteCivilStatus(CivilStatusId As Int64) As String
        Dim civilstatus As DormeVelMastCivilStatus

        Try
            Dim db As BrareVio = DataContext
            ' The matching row is loaded first because DeleteOnSubmit needs a tracked entity; its
            ' Int64 key is converted to the String return type.
            civilstatus = (From a In DB.DormeVelMastCivilStatus Where a.CivilStatusId = CivilStatusId Select a).FirstOrDefault()

            db.DormeVelMastCivilStatus.DeleteOnSubmit(civilstatus)
            db.SubmitChanges()
            Return civilstatus.CivilStatusId
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Wrapping the text in % makes this a substring match, so "ar" finds "Married". Any % or _ in
    ''' the input also acts as a LIKE wildcard.
    ''' </summary>
    Public Shared Function FilterCivilStatus(ByVal description As String) As IQueryable(Of DormeVelMastCivilStatus)
        Dim queryResult = From a In DataContext.DormeVelMastCivilStatus
                          Where SqlMethods.Like(a.Description, "%" & description & "%")
                          Select a
        Order By a.Description
        Return queryResult
    End Function
    ''' <summary>
    ''' An id of 0 marks a new record, so every row with the description counts. Otherwise the
    ''' record itself is excluded, so editing id 5 while keeping its own description returns 0.
    ''' </summary>
    Public Shared Function CheckDuplicationForCivilStatus(ByVal description As String, ByVal civilstatusId As Int32) As Integer
        Dim iReturn As Integer
        If (civilstatusId = 0) Then
            iReturn = (From da In DataContext.DormeVelMastCivilStatus
                       Where da.Description = description
                       Select da).Count
        Else
            iReturn = (From da In DataContext.DormeVelMastCivilStatus
                       Where da.Description = description And
                       da.CivilStatusId <> civilstatusId
                       Select da).Count
        End If
        Return iReturn
    End Function

End Class
