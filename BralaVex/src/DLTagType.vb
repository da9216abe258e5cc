' Provides data access for tag type records through the dataContext inherited from BaseData. Read
' methods return deferred IQueryable results, so the database is queried only when the caller
' enumerates them. Write methods queue a change on that same context and call SubmitChanges at
' once, so each one is saved by itself. UpdateTagType relies on GetTagType to load the stored row
' before it attaches the edited copy.
Imports System
Imports TELTATRA.Common
Imports System.Linq.Dynamic
Imports System.Linq.Expressions
Imports System.Web

Public Class DLTagType
    Inherits BaseData

    ''' <summary>
    ''' The rows are ordered by Description, and nothing is fetched until the result is enumerated.
    ''' </summary>
    Public Shared Function GetAllTagType() As IQueryable(Of PI_TagType)
        Dim dataClientCol = (From a In dataContext.PI_TagTypes
                                  Select a).OrderBy(Function(a) a.Description)
        Return dataClientCol
    End Function

    Public Shared Function InsertTagType(ByVal entityClient As PI_TagType) As Int64
        With dataContext
            .PI_TagTypes.InsertOnSubmit(entityClient)
            .SubmitChanges()
            ' ID is read after SubmitChanges, so any key value set during the save is what gets
            ' returned.
            Return entityClient.ID
        End With
    End Function


    Public Shared Function UpdateTagType(ByVal entityClient As PI_TagType) As Int64
        With dataContext
            Dim entityClientOriginal = GetTagType(entityClient.ID).FirstOrDefault
            ' Attaching with the loaded original lets the context compare the two copies and write
            ' only the columns that changed.
            .PI_TagTypes.Attach(entityClient, entityClientOriginal)
            .SubmitChanges()
            Return entityClientOriginal.ID
        End With
    End Function


    Public Shared Function DeleteTagType(ByVal TagTypeID As Int64) As String
        Try
            With dataContext
                Dim entityClientDetail = (From a In .PI_TagTypes
                                          Where a.ID = TagTypeID
                                          Select a).FirstOrDefault
                .PI_TagTypes.DeleteOnSubmit(entityClientDetail)
                .SubmitChanges()
                ' The numeric ID is converted to the String return type.
                Return entityClientDetail.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetTagType(ByVal TagTypeID As Int64) As IQueryable(Of PI_TagType)
        Dim dataClientCol = From a In dataContext.PI_TagTypes
                            Where a.ID = TagTypeID
                            Select a
        Return dataClientCol
    End Function

    ''' <summary>
    ''' A TagTypeID of 0 counts every row with this code, as for a new record; any other value
    ''' leaves that row out, so editing a record that keeps its own code returns 0. For example, if
    ''' only ID 5 holds code X, TagTypeID 0 gives 1 and TagTypeID 5 gives 0.
    ''' </summary>
    Public Shared Function CheckDuplicationForTagType(ByVal Code As String, ByVal TagTypeID As Int32) As Integer
        With dataContext
            Dim count As Integer
            If TagTypeID = 0 Then
                count = (From a In .PI_TagTypes
                        Where a.TagTypeCode = Code).Count
            Else
                count = (From a In .PI_TagTypes
                        Where a.TagTypeCode = Code _
                            And a.ID <> CType(TagTypeID, Int64)
                         Select a).Count
            End If

            Return count
        End With
    End Function

    ''' <summary>
    ''' Counts the tags that reference this tag type. The Integer count converts to the Boolean
    ''' result, so any count above zero returns True.
    ''' </summary>
    Public Shared Function CheckDepdencyRecords(ByVal TagTypeID As Integer) As Boolean
        With dataContext
            Dim Result = (From a In dataContext.PI_Tags
                Where a.ID_PI_TagType = CType(TagTypeID, Int64)).Count
            Return Result
        End With
    End Function
End Class
