' Shared LINQ to SQL queries and writes for PI_EntityType rows, mostly through the DataContext
' inherited from BaseData. Query methods return deferred IQueryable results that run only when
' enumerated, while insert, update and delete call SubmitChanges at once. The duplicate checks
' return counts so callers can reject a description or type code already held by another row.
Imports System.Data.Linq.SqlClient

Public Class DLEntityType
    Inherits BaseData

    Public Shared Function GetAllEntityTypes() As IQueryable(Of PI_EntityType)
        Return (From a In DataContext.PI_EntityTypes
               Select a
               Order By a.Description)
    End Function
    Public Shared Function DeletesEntityTypes(ByVal pEntityTypeId As Long) As String
        Dim lEntityTypeID As String
        Try
            With DataContext
                Dim lPresident As PI_EntityType
                lPresident = (From a In .PI_EntityTypes
                             Where a.ID = pEntityTypeId
                             Select a).FirstOrDefault
                .PI_EntityTypes.DeleteOnSubmit(lPresident)
                .SubmitChanges()
                ' The ID is read after the delete has been submitted and is returned as text, so
                ' ID 7 gives "7".
                lEntityTypeID = lPresident.ID
            End With
        Catch ex As Exception
            Throw ex
        End Try
        Return lEntityTypeID
    End Function

    Public Shared Function GetEntityTypes(ByVal pEntityTypeId As Long) As IQueryable(Of PI_EntityType)
        Return (From a In DataContext.PI_EntityTypes
               Where a.ID = pEntityTypeId
               Select a)
    End Function
    Public Shared Function InsertEntityTypes(ByVal pEntityType As PI_EntityType) As Long
        With DataContext
            .PI_EntityTypes.InsertOnSubmit(pEntityType)
            .SubmitChanges()
        End With
        ' ID is read after SubmitChanges, so any value set for it during the submit is what gets
        ' returned.
        Return pEntityType.ID
    End Function
    Public Shared Function UpdateEntityTypes(ByVal pEntityType As PI_EntityType) As Long
        Dim lEntityType As PI_EntityType
        Dim lEntityTypeID As Long
        With DataContext
            lEntityType = GetEntityTypes(pEntityType.ID).FirstOrDefault
            ' The stored row is fetched first and passed as the original, so LINQ to SQL can
            ' compare it with pEntityType to decide which columns to update.
            .PI_EntityTypes.Attach(pEntityType, lEntityType)
            .SubmitChanges()
            lEntityTypeID = lEntityType.ID
        End With
        Return lEntityTypeID
    End Function
    Public Shared Function FilterEntityType(ByVal description As String) As IQueryable(Of PI_EntityType)

        Dim lResult As IQueryable(Of PI_EntityType)
        Dim lResult1 As IQueryable(Of PI_EntityType)
        Dim lResult2 As IQueryable(Of PI_EntityType)
        ' The input is wrapped in % for a SQL LIKE substring match, so "ven" matches "Vendor". Any
        ' % or _ typed by the user also acts as a wildcard.
        lResult = From a In DataContext.PI_EntityTypes
            Where SqlMethods.Like(a.Description, "%" + description + "%")
        lResult1 = From a In lResult
                Select a
        lResult2 = From a In lResult1
                Order By a.Description
                Select a
        Return lResult2
    End Function

    Public Shared Function CheckDuplicationForEntityTypeDescription(ByVal pDescription As String, ByVal ID As Integer) As Integer

        Dim lcount As Integer
        ' ID 0 counts every matching row. Any other ID leaves that row out, so when row 5 is
        ' edited its own unchanged "Bank" description counts 0.
        If ID = 0 Then
            lcount = (From a In DataContext.PI_EntityTypes Where a.Description = pDescription Select a).Count
        Else
            lcount = (From a In DataContext.PI_EntityTypes Where a.Description = pDescription And a.ID <> ID Select a).Count
        End If
        Return lcount
    End Function

    Public Shared Function CheckDuplicationForEntityType(ByVal pEntityType As Char, ByVal ID As Integer) As Integer

        Dim lcount As Integer
        ' This follows the same ID rule as the description check, applied to the single-character
        ' type code.
        If ID = 0 Then
            lcount = (From a In DataContext.PI_EntityTypes Where a.EntityType = pEntityType Select a).Count
        Else
            lcount = (From a In DataContext.PI_EntityTypes Where a.EntityType = pEntityType And a.ID <> ID Select a).Count
        End If
        Return lcount
    End Function

    Public Shared Function GetEntityTypesInfo() As IQueryable(Of PI_EntityType)
        ' This query uses its own new BrareVio context rather than the shared one. The join yields
        ' one type per entity that references it, so a type can appear several times, and types
        ' with no entities never appear.
        Dim lContext As New BrareVio
        Return (From E In lContext.PI_Entities _
                Join ET In lContext.PI_EntityTypes On E.ID_PI_EntityType Equals ET.ID _
                Select ET).AsQueryable
    End Function

End Class
