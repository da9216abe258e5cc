' Reads, deletes and inserts company history rows tied to checklist execution details through LINQ
' to SQL. Every method creates its own BrareVio context, so returned queries stay bound to that
' context and run only when the caller enumerates them. Getdata supplies a base query ordered by
' annuity, and GetCompanyHistory filters it either by execution detail id or by history row id.
' Delete and insert key on the same two ids and submit at once, and
' GetCheckListExecutionDetailsPrimaryIdUsingCheckListId resolves the execution detail id those
' calls take.
Imports TELTATRA.Common
Imports System.Data.Linq.SqlClient
Imports System.Linq.Dynamic
Public Class DLCheckListExeCmpHistory
    Inherits BaseData


    ''' <summary>
    ''' Base query for GetCompanyHistory; the Where added there composes onto it, so filtered
    ''' results keep the annuity ordering.
    ''' </summary>
    Private Shared Function Getdata() As IQueryable(Of PI_CheckListCompanyHistory)
        Dim db = New BrareVio()

        Dim Qry = From a In db.PI_CheckListCompanyHistories Order By a.annuity
        Return Qry

    End Function

#Region ":Function Region :"


    ''' <summary>
    ''' Matches service types whose ServiceTypeId equals the argument and that are flagged as
    ''' company history; callers can test existence with Any on the returned query.
    ''' </summary>
    Public Shared Function CheckCompanyServiceExist(p_ChecklistId As Integer) As IQueryable(Of DormeVelMastserviceType)
        Dim db = New BrareVio()
        Dim Qry = From a In db.DormeVelMastserviceTypes Where a.ServiceTypeId = CType(p_ChecklistId, Int32?) And a.IsCompanyHistory = True
        Return Qry

    End Function

    Public Shared Function GetCompanyHistory(p_intChecklistExecutionid As Int64,
                                             p_intCmpHistoryId As Int64) As IQueryable(Of PI_CheckListCompanyHistory)
        ' A positive execution detail id takes precedence and returns all its history rows while
        ' ignoring p_intCmpHistoryId; zero or negative falls back to a single row by primary key.
        If p_intChecklistExecutionid > 0 Then
            Dim Qry = From a In Getdata() Where a.ID_PI_ChecklistExecutionDetails = p_intChecklistExecutionid
            Return Qry
        Else
            Dim Qry = From a In Getdata() Where a.ID = p_intCmpHistoryId
            Return Qry
        End If

    End Function

    Public Shared Function GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(ByVal p_intCheckListID As Int64) As Int64

        Dim _db As New BrareVio()
        ' An unmatched checklist id makes FirstOrDefault yield 0 here, and the next query then
        ' filters on that value.
        Dim ProjectServiceId As Int32 = (From a In _db.PI_ChecklistExecutions Where a.ID = p_intCheckListID Select a.ProjectServiceID_DormeVelProjectServices).FirstOrDefault()

        ' Picks only the detail row with no checklist configuration for that project service, and
        ' returns 0 when none matches.
        Dim ExectiondetailsId As Int64 = (From a In _db.PI_ChecklistExecutionDetails Where a.ID_PI_ChecklistExecution = p_intCheckListID _
                                          And a.ProjectServiceID_DormeVelProjectServices = ProjectServiceId And a.ID_PI_ChecklistConfiguration Is Nothing _
                                          Select a.ID).FirstOrDefault

        Return ExectiondetailsId

    End Function

    Public Shared Function DeleteChecklistExecutionCompanyHistory(p_intChecklistExeDetailId As Int64, p_intCmpHistoryId As Int64) As Boolean
        Dim _db As New BrareVio()

        Dim Lstchklst As New List(Of PI_CheckListCompanyHistory)
        ' Uses the same key precedence as GetCompanyHistory, for example (12, 7) deletes every row
        ' of detail 12 and leaves row 7 alone.
        If p_intChecklistExeDetailId > 0 Then
            Lstchklst = (From a In _db.PI_CheckListCompanyHistories Where a.ID_PI_ChecklistExecutionDetails = p_intChecklistExeDetailId Select a).ToList
        Else
            Lstchklst = (From a In _db.PI_CheckListCompanyHistories Where a.ID = p_intCmpHistoryId Select a).ToList
        End If

        ' Rows are loaded first so DeleteAllOnSubmit gets tracked entities; an empty match skips
        ' SubmitChanges, and True comes back either way.
        If Lstchklst.Count > 0 Then
            _db.PI_CheckListCompanyHistories.DeleteAllOnSubmit(Lstchklst)
            _db.SubmitChanges()
        End If
        Return True

    End Function

    Public Shared Function InsertCheckListExecutionCompanyHistory(ByVal lstCompanyHistory As List(Of PI_CheckListCompanyHistory)) As Boolean
        Dim db As New BrareVio()

        ' Nothing is a no-op; otherwise all rows go in one SubmitChanges, and True is returned in
        ' both cases.
        If lstCompanyHistory IsNot Nothing Then
            db.PI_CheckListCompanyHistories.InsertAllOnSubmit(lstCompanyHistory)
            db.SubmitChanges()
        End If
        Return True
    End Function

#End Region
End Class
