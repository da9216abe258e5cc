' Business entity for an entity linked to an inspection project. Its methods page and filter a
' project's entities, list the project's object codes for lookups, and delete a project-entity
' link by its ID. Paging relies on GetAllEntidadesInspection, defined elsewhere in the class, and
' applies Dynamic LINQ filter strings to its result. Error handling differs per method: paging
' logs and returns Nothing, the code lookup returns an empty list, and deletion rethrows.
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports SHLOK.Utilities
Imports BralaVex

<DataContract()> _
Partial Public Class BLEntidadesInspection : Inherits BaseBusiness

#Region "Properties"
    Public Sub New()
    End Sub

    <DataMember()> _
    Public Property ProjectID() As Long

    <DataMember()> _
    Public Property ProjectObjectId() As Nullable(Of Long)

    <DataMember()> _
    Public Property EntityID() As Long

    <DataMember()> _
    Public Property EntityName() As String

    <DataMember()> _
    Public Property EntityNIF() As String

    <DataMember()> _
    Public Property ID_PI_EntityType() As Long

    <DataMember()> _
    Public Property EntityType() As String

    <DataMember()> _
    Public Property ProjectCode() As String

    <DataMember()> _
    Public Property AffectedBy() As String

    <DataMember()> _
    Public Property AnswerTerm() As String

    <DataMember()> _
    Public Property InspectionDate() As Nullable(Of Date)

    <DataMember()> _
    Public Property ProjectEntityId() As Nullable(Of Integer)

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns at most
    ''' 10. filterCondition is a Dynamic LINQ predicate string. Nothing and empty both mean no
    ''' filter, because VB treats Nothing as equal to String.Empty. recordCount is the number of
    ''' the project's rows that match the filter. Any exception is logged and Nothing is returned, so callers
    ''' must handle Nothing.
    ''' </summary>
    Public Function GetPagingEntidadesInspection(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectID As Long) As List(Of BLEntidadesInspection)

        Try
            ' This count ignores the filter and is overwritten in both branches below. It only
            ' stands if a later step throws, in which case recordCount keeps the unfiltered total
            ' while Nothing is returned.
            recordCount = GetAllEntidadesInspection(pProjectID).Count
            Dim objResult As List(Of BLEntidadesInspection)
            Dim skipRecords As Integer = pageIndex * pageSize
            If filterCondition = String.Empty Then
                objResult = GetAllEntidadesInspection(pProjectID).Skip(skipRecords).Take(pageSize).ToList()
                recordCount = GetAllEntidadesInspection(pProjectID).Count
            Else
                ' The filter is applied before Skip and Take, so paging counts only matching rows.
                ' An invalid filter string throws here and is handled by the Catch.
                objResult = GetAllEntidadesInspection(pProjectID).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList()
                recordCount = GetAllEntidadesInspection(pProjectID).Where(filterCondition).Count
            End If
            Return objResult
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLEntidadesInspection Class in GetPagingEntidadesInspection() " & ex.Message, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds lookup items for the project's rows whose GoObjectType is "O", with Code as the
    ''' display text and ProjectObjectId as the value. On any exception the empty list created first
    ''' is returned, so callers cannot tell a failure from a project with no objects.
    ''' </summary>
    Public Function GetProjectObjectCode(pProjectID As Long) As List(Of BLLookupItems)
        Dim objData As New List(Of BLLookupItems)
        Try
            Dim db As New BrareVio
            objData = (From lst In db.DormeVelProjectObjects
             Where lst.ProjectId = pProjectID AndAlso lst.GoObjectType = "O"
    Select New BLLookupItems With {.Description = lst.Code, .Value = lst.ProjectObjectId}).ToList
            Return objData
        Catch ex As Exception
            Return objData
        End Try

    End Function

    ''' <summary>
    ''' Returns True once the delete is submitted. Every failure surfaces as an exception, so False
    ''' is never returned.
    ''' </summary>
    Function DeleteEntidadesInspection(projectEntityId As Long) As Boolean
        Dim db As New BrareVio
        Try
            Dim projectEntity = (From a In db.PI_ProjectEntities
                                 Where a.ID = projectEntityId Select a).FirstOrDefault

            db.PI_ProjectEntities.DeleteOnSubmit(projectEntity)

            ' Nothing is written until SubmitChanges, which sends the pending delete to the
            ' database.
            db.SubmitChanges()
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
