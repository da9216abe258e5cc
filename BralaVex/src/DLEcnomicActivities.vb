' Reads, checks for duplicates, inserts, updates and deletes economic activity rows through LINQ
' to SQL. Each read and duplicate check makes its own BrareVio context, and the reads return
' deferred queries that run when the caller enumerates them. Insert and update submit through the
' inherited DataContext instead. Update first reads the stored row through the ID overload of
' GetEconomicActivities. It then attaches the incoming entity with that row as the original, so
' the context can compare the two when it submits.
Imports System.Linq

Public Class DLEcnomicActivities
    Inherits BaseData

#Region "Get EcnomicActivities"

    ''' <summary>
    ''' Get All  EcnomicActivities
    ''' </summary>
    ''' <returns>return list of EcnomicActivities objects</returns>
    Public Shared Function GetEconomicActivities() As IQueryable(Of PI_EconomicActivity)

        Dim dc As New BrareVio()

        ' Nothing runs here; the query, sorted by Code, executes when enumerated.
        Return From a In dc.PI_EconomicActivities Select a Order By a.Code

    End Function

    ''' <summary>
    ''' Get EcnomicActivities by ID
    ''' </summary>
    ''' <returns>return list of matching EcnomicActivities objects</returns>
    Public Shared Function GetEconomicActivities(economicActivityid As Int64) As IQueryable(Of PI_EconomicActivity)

        Dim dc As New BrareVio()

        Return From a In dc.PI_EconomicActivities Where a.ID = economicActivityid Select a

    End Function

#End Region

#Region "Check Duplication "

    ''' <summary>
    ''' Returns how many other rows already use this description, so zero means no duplicate. An ID
    ''' of 0 means a new record, so every match counts; otherwise the record itself is excluded. For
    ''' example, editing ID 5 without changing its description gives 0.
    ''' </summary>
    Public Shared Function CheckDuplicationForEcnomicActivities(description As String, ecnomicActivitiesId As Int32) As Int32

        Dim result As Int32
        Dim dc As New BrareVio()

        If ecnomicActivitiesId = 0 Then
            result = (From a In dc.PI_EconomicActivities Where a.Description = description Select a).Count()
        Else
            result = (From a In dc.PI_EconomicActivities Where a.Description = description And a.ID <> ecnomicActivitiesId Select a).Count()
        End If

        Return result

    End Function

    ''' <summary>
    ''' Same rule as the description check, applied to Code: an ID of 0 counts every match, and any
    ''' other ID excludes that row.
    ''' </summary>
    Public Shared Function CheckDuplicationForEcnomicActivitiesCode(code As String, ecnomicActivitiesId As Int32) As Int32

        Dim result As Int32
        Dim dc As New BrareVio()

        If ecnomicActivitiesId = 0 Then
            result = (From a In dc.PI_EconomicActivities Where a.Code = code Select a).Count()
        Else
            result = (From a In dc.PI_EconomicActivities Where a.Code = code And a.ID <> ecnomicActivitiesId Select a).Count()
        End If

        Return result

    End Function


#End Region

#Region "Save Ecnomic Activities"

    Public Shared Function InsertEcnomicActivities(economicActivity As PI_EconomicActivity) As Int64

        Dim dc As BrareVio = DataContext
        dc.PI_EconomicActivities.InsertOnSubmit(economicActivity)
        dc.SubmitChanges()
        ' The ID is read after SubmitChanges, as it stands on the entity once the insert has been
        ' submitted.
        Return economicActivity.ID

    End Function

#End Region

#Region "Update Ecnomic Activities"

    Public Shared Function UpdateEcnomicActivities(entityEconomicActivity As PI_EconomicActivity) As Int64

        Dim dc As BrareVio = DataContext
        ' The stored row comes from the new context made by the ID overload, not from dc, and
        ' serves as the original for Attach.
        Dim economicActivity = GetEconomicActivities(entityEconomicActivity.ID).FirstOrDefault()
        dc.PI_EconomicActivities.Attach(entityEconomicActivity, economicActivity)
        dc.SubmitChanges()
        Return economicActivity.ID
    End Function

#End Region

#Region "Delete Economic Activities "

    Public Shared Function DeleteEconomicActivities(economicActivityid As Int64) As String
        Try
            Dim _dc As New BrareVio()
            Dim entityPIEconomicActivity As New PI_EconomicActivity
            ' Loads the row by ID in the same context that deletes it; the ID is returned as text
            ' because the function returns String.
            entityPIEconomicActivity = (From a In _dc.PI_EconomicActivities Where a.ID = economicActivityid Select a).FirstOrDefault()
            _dc.PI_EconomicActivities.DeleteOnSubmit(entityPIEconomicActivity)
            _dc.SubmitChanges()
            Return entityPIEconomicActivity.ID
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "GetEconomicActivitiesbyCode "

    Public Shared Function GetEconomicActivitiesbyCode(Code As String) As PI_EconomicActivity
        Try
            Dim dc As New BrareVio()

            Dim economicActivities = From a In dc.PI_EconomicActivities Where a.Code = Code Select a

            ' Returns the first row with this code, or Nothing when no row has it.
            Return economicActivities.FirstOrDefault()
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
