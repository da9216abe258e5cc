' Turns checklist execution detail log rows into business objects that expose the disagreement
' flag, question ID and ID as nullable data members. The lookup function passes two IDs to a
' data-layer query and hands the resulting rows to GetLogdata. GetLogdata copies only the action
' type, disagreement, ID and disagreed-by values into each object.
Imports System.Runtime.Serialization
Imports BralaVex
Public Class BLChecklistExecutionDetails_Log
    Private _ID As Long
    Private _ProjectID_DormeVelProjectBasics As Integer
    Private _ID_PI_Establishment As Long
    Private _ID_PI_ChecklistExecution As Long
    Private _ID_PI_ChecklistExecutionDetails As Long
    Private _ID_PI_ChecklistConfiguration_Question As Long
    Private _ID_PI_ChecklistConfiguration_Answer As Long
    Private _Observations As String
    Private _ID_PI_ChecklistExecutionImages As Long?
    Private _ActionType As String
    Private _Disagree As Boolean?
    Private _CreatorUserId As Integer?
    Private _CreationDate As Date?
    Private _ModifierUserId As Integer?
    Private _ModifiedDate As Date?
    Private _ChecklistExecutionImageName As String
    Private _DisagreedBy As Integer?

    <DataMember()> Public Property IsDisagree() As Boolean?
        Get
            Return _Disagree
        End Get
        Set(ByVal value As Boolean?)
            _Disagree = value
        End Set
    End Property

    <DataMember()> Public Property PI_ChecklistConfiguration_Question() As Long?
        Get
            Return (_ID_PI_ChecklistConfiguration_Question)
        End Get
        Set(ByVal value As Long?)
            ' The value must not be Nothing, because reading .Value on an empty Long? throws
            ' InvalidOperationException.
            _ID_PI_ChecklistConfiguration_Question = value.Value
        End Set
    End Property

    <DataMember()> Public Property ID() As Long?
        Get
            Return (_ID)
        End Get
        Set(ByVal value As Long?)
            ' As with the question setter, assigning Nothing here throws rather than clearing the
            ' ID.
            _ID = value.Value
        End Set
    End Property



    Public Shared Function GetLogdata(ByVal pQryExecutiondata As IQueryable(Of PI_ChecklistExecutionDetails_Log)) As List(Of BLChecklistExecutionDetails_Log)

        ' Fields not set in this projection keep their defaults: 0 for Long fields and Nothing for
        ' the rest.
        Dim q = From a In pQryExecutiondata
                Select New BLChecklistExecutionDetails_Log With {._ActionType = a.ActionType, ._Disagree = a.Disagree, .ID = a.ID, ._DisagreedBy = a.DisagreedBy}


        ' The query only runs when ToList enumerates it.
        Return q.ToList()
    End Function

    Public Shared Function GetDisagreeDataByChecklistExecutionDetail(ByVal p_AgendamentorID As Long, ByVal p_AnswerID As Long) As List(Of BLChecklistExecutionDetails_Log)

        ' Both IDs go unchanged to the data layer.
        Return GetLogdata(DLCheckListExecutionDetails.GetDisagreeDataByChecklistExecutionDetail(p_AgendamentorID, p_AnswerID))
    End Function

End Class
