' Reads and writes access-level rows through the LINQ to SQL context that BaseData exposes, plus
' one helper that writes a log row. Query methods return deferred IQueryable results that run only
' when enumerated. Write methods queue inserts, attaches or deletes and call SubmitChanges before
' returning. UpdateAccessLevel fetches the stored row through GetAccessLevel to attach against.
' CheckDuplicationForAccessLevel lets callers test a description before saving.
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Web

Public Class DLAccessLevel
    Inherits BaseData

    'This data layer function will return all of the Access_Level
    Public Shared Function GetAllAccessLevels() As IQueryable(Of DormeVelAccessLevel)
        ' Deferred query sorted by Description; nothing is read from the database until the caller
        ' enumerates it.
        Return (From a In DataContext.DormeVelAccessLevels
                Select a
                Order By a.Description)
    End Function
    ''' <summary>
    ''' Looks up a level by exact description; when several rows share it, the first row the
    ''' database returns is used, since the query has no ordering.
    ''' </summary>
    Public Shared Function GetAccessLevelId(ByVal pDescription As String) As Integer
        Try
            Dim result As IQueryable(Of DormeVelAccessLevel)
            Dim AccesslevelId As Integer = 0
            result = (From a In DataContext.DormeVelAccessLevels
                        Where a.Description = pDescription
                        Select a)
            If result IsNot Nothing Then
                ' When no row has this description, FirstOrDefault gives Nothing and the function
                ' returns 0.
                Dim firstLevel = result.FirstOrDefault()
                If firstLevel IsNot Nothing Then AccesslevelId = firstLevel.AccessLevelId
            Else
                result = (From a In DataContext.DormeVelAccessLevels
                            Select a)
                AccesslevelId = result.FirstOrDefault().AccessLevelId
            End If

            Return AccesslevelId

        Catch ex As Exception
            Throw
        End Try

    End Function

    'This data layer function will return the matching Access_Level record
    Public Shared Function GetAccessLevel(ByVal AccessLevelid As Long) As IQueryable(Of DormeVelAccessLevel)
        ' Returns a query rather than a row, so callers such as UpdateAccessLevel apply
        ' FirstOrDefault themselves; an unknown id yields an empty result.
        Return (From a In DataContext.DormeVelAccessLevels
                Where a.AccessLevelId = AccessLevelid
                Select a)
    End Function
    ''' <summary>
    ''' Returns the id as a string in both branches, so callers cannot tell from the result alone
    ''' whether a row was actually removed.
    ''' </summary>
    Public Shared Function DeleteAccessLevels(ByVal AccessLevelId As Long) As String
        Try

            Dim context As BrareVio = DataContext
            Dim objcategory = (From A In context.DormeVelAccessLevels
                               Where A.AccessLevelId = AccessLevelId
                               Select A).FirstOrDefault()
            If objcategory IsNot Nothing Then
                context.DormeVelAccessLevels.DeleteOnSubmit(objcategory)
                context.SubmitChanges()
                Return CStr(objcategory.AccessLevelId)
            Else
                Return CStr(AccessLevelId)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' New entities are queued as inserts and edited ones are attached, then one SubmitChanges
    ''' writes both lists in a single batch.
    ''' </summary>
    Public Shared Function SaveAccesslevel(ByVal lstNewAccesslevels As List(Of DormeVelAccessLevel), ByVal lstupdateaccesslevels As List(Of DormeVelAccessLevel)) As Boolean
        Dim context As BrareVio = DataContext
        Try


            If lstNewAccesslevels.Count > 0 Then
                context.DormeVelAccessLevels.InsertAllOnSubmit(lstNewAccesslevels)
            End If
            If lstupdateaccesslevels.Count > 0 Then
                context.DormeVelAccessLevels.AttachAll(lstupdateaccesslevels)


            End If

            If lstNewAccesslevels.Count > 0 Or lstupdateaccesslevels.Count > 0 Then
                ' Attached entities start out unchanged; refreshing with KeepCurrentValues loads
                ' database values as their originals while keeping the caller's values, so
                ' SubmitChanges sees the differences as updates.
                context.Refresh(RefreshMode.KeepCurrentValues, context.DormeVelAccessLevels)
                context.SubmitChanges()
            End If

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Inserts a single log row carrying the message and submits it immediately.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal StrMessage As String)
        Dim context As BrareVio = DataContext
        Dim objlog As New DormeVelAgendamentorLog
        objlog.LogMessage = StrMessage
        context.DormeVelAgendamentorLogs.InsertOnSubmit(objlog)
        context.SubmitChanges()
    End Sub
    ''' <summary>
    ''' Gives the access level assigned to one employee by joining levels to that employee's basic
    ''' record; enterpriseId is passed to the DataContext overload, and an unknown employee gives an
    ''' empty result.
    ''' </summary>
    Public Shared Function GetAccessLevelData(ByVal employeeID As Integer, Optional ByVal enterpriseId As Integer = 0) As IQueryable(Of DormeVelAccessLevel)
        Dim context As BrareVio = BaseData.DataContext(enterpriseId)
        Dim e = (From a In context.DormeVelEmployeeBasics Where a.EmployeeId = employeeID Select a)
        Return (From a In context.DormeVelAccessLevels
                Join b In e On a.AccessLevelId Equals b.AccessLevelId
                Select a)
    End Function

    Public Shared Function InsertAccessLevel(ByVal pEntity As DormeVelAccessLevel) As Long
        Dim context As BrareVio = DataContext
        context.DormeVelAccessLevels.InsertOnSubmit(pEntity)
        context.SubmitChanges()
        ' Read after SubmitChanges, so the key reflects whatever the submit stored on the entity.
        Return pEntity.AccessLevelId
    End Function

    Public Shared Function UpdateAccessLevel(ByVal pEntity As DormeVelAccessLevel) As Long
        Dim context As BrareVio = DataContext
        ' The stored row serves as the original for Attach, which compares it with pEntity and
        ' writes the changed columns.
        Dim original As DormeVelAccessLevel = (From a In GetAccessLevel(pEntity.AccessLevelId) Select a).FirstOrDefault
        context.DormeVelAccessLevels.Attach(pEntity, original)
        context.SubmitChanges()
        Return pEntity.AccessLevelId
    End Function

    Public Shared Function DeleteAccessLevel(ByVal pId As Long) As Long
        Dim context As BrareVio = DataContext
        Try
            ' Reads the row through the same context that deletes it, since DeleteOnSubmit needs
            ' an entity that context tracks.
            Dim original As DormeVelAccessLevel = (From a In context.DormeVelAccessLevels Where a.AccessLevelId = pId Select a).FirstOrDefault
            context.DormeVelAccessLevels.DeleteOnSubmit(original)
            context.SubmitChanges()
            Return original.AccessLevelId
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Returns how many other rows already use the description, so any value above 0 means a clash;
    ''' it uses its own new BrareVio rather than the shared DataContext. An accessLevelId of 0 means
    ''' a new record and counts every match. Any other id excludes that record, so renaming level 5
    ''' to a description held only by level 5 gives 0.
    ''' </summary>
    Public Shared Function CheckDuplicationForAccessLevel(ByVal strDescription As String, ByVal accessLevelId As Long) As Integer
        Dim Result As Integer
        Dim context As New BrareVio
        If (accessLevelId = 0) Then
            Result = (From a In context.DormeVelAccessLevels
                            Where a.Description = strDescription
                            Select a).Count()
        Else
            Result = (From a In context.DormeVelAccessLevels
                            Where a.Description = strDescription And a.AccessLevelId <> accessLevelId
                            Select a).Count()
        End If

        Return Result
    End Function
End Class
