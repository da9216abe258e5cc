' Reads and maintains PI_TblMastType rows through LINQ to SQL. The query methods return deferred
' IQueryable results, so nothing runs against the database until the caller enumerates them.
' Insert, update and delete each call SubmitChanges right away on the inherited DataContext.
' UpdateTypes reuses GetTypes to fetch the stored row it compares against, while GetTypesInfo
' opens its own BrareVio context instead.
Imports System.Transactions
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq.Mapping

Public Class DLTypes
    Inherits BaseData

    Public Shared Function GetAllTypes() As IQueryable(Of PI_TblMastType)
        Return (From a In DataContext.PI_TblMastTypes Select a Order By a.Description)
    End Function

    Public Shared Function DeletesTypes(ByVal pTypeId As Long) As String
        Try
            Dim dtxType As PI_TblMastType
            Dim result As String
            With DataContext
                ' Looks the row up by key, and after the delete is submitted its TypeId is
                ' returned as text because the function's return type is String.
                dtxType = (From a In .PI_TblMastTypes Where a.TypeId = pTypeId Select a).FirstOrDefault()
                .PI_TblMastTypes.DeleteOnSubmit(dtxType)
                .SubmitChanges()
                result = dtxType.TypeId
            End With
            Return result
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetTypes(ByVal pTypeId As Long) As IQueryable(Of PI_TblMastType)
        Return From a In DataContext.PI_TblMastTypes Where a.TypeId = pTypeId Select a
    End Function
    Public Shared Function InsertTypes(ByVal pEntityType As PI_TblMastType) As Long
        With DataContext
            .PI_TblMastTypes.InsertOnSubmit(pEntityType)
            .SubmitChanges()
        End With
        Return pEntityType.TypeId
    End Function
    Public Shared Function UpdateTypes(ByVal pEntity As PI_TblMastType) As Long
        Dim entity As PI_TblMastType
        With DataContext
            ' The stored row is passed to Attach as the original, so SubmitChanges writes only the
            ' columns where pEntity differs from it.
            entity = (From a In GetTypes(pEntity.TypeId)).FirstOrDefault()
            .PI_TblMastTypes.Attach(pEntity, entity)
            .SubmitChanges()
        End With

        Return entity.TypeId
    End Function

    Public Shared Function FilterType(ByVal description As String) As IQueryable(Of PI_TblMastType)
        Dim result As IQueryable(Of PI_TblMastType)
        ' The input is wrapped as a SQL LIKE pattern, so "ab" becomes "%ab%" and matches any
        ' description containing ab anywhere; results are sorted by description.
        result = From a In DataContext.PI_TblMastTypes Where SqlMethods.Like(a.Description, "%" + description + "%") Select a Order By a.Description
        Return result
    End Function

    Public Shared Function CheckDuplicationForType(ByVal pDescription As String, ByVal pTypeId As Integer) As Integer
        Dim rValue As Integer = 0

        ' A zero id means a new record, so every row with the same description counts; for id 5
        ' that row itself is excluded, so re-saving row 5 unchanged returns 0 rather than 1.
        If pTypeId = 0 Then
            rValue = (From a In DataContext.PI_TblMastTypes Where a.Description = pDescription).Count
        Else
            rValue = (From a In DataContext.PI_TblMastTypes Where a.Description = pDescription And a.TypeId <> pTypeId).Count
        End If

        Return rValue
    End Function

    Public Shared Function GetTypesInfo() As IQueryable(Of PI_TblMastType)
        Dim objDB As New BrareVio()
        Dim result As IQueryable(Of PI_TblMastType)

        ' This is an inner join, so only types referenced by some checklist configuration come
        ' back, and a type used by two configurations appears twice.
        result = (From CC In objDB.PI_ChecklistConfigurations _
                  Join MT In objDB.PI_TblMastTypes _
                  On CC.TypeID_PI_TblMastTypes Equals MT.TypeId _
                  Select MT)

        Return result.AsQueryable
    End Function

End Class
