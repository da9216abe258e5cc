' Saves, lists and deletes the corrective-action recommendations recorded against a checklist
' execution. It maps between this data-contract class and the data layer's
' PI_ExecutionRecommendation entity. On save, each item gets missing action text from the
' corrective-action master and a fresh creation timestamp. The items are then inserted in one
' data-layer call. Reading goes the other way, projecting the entities back into this class.
' Deletion is passed straight through by id.
Imports BralaVex
Imports DL = BralaVex
Imports System.Data.Linq
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLExecutionRecommendation
    Inherits IxteVex.BaseBusiness

    Private _dbCreationDate As DateTime

    <DataMember()>
    Public Property dbID As Long
    <DataMember()>
    Public Property dbID_PI_ChecklistExecution As Long
    <DataMember()>
    Public Property dbID_PI_tblCorrectiveActions As Long
    <DataMember()>
    Public Property dbCorrectiveAction As String
    <DataMember()>
    Public Property dbCreatorUserId As Integer
#Region "save Checklist execution Recommendation"
    ''' <summary>
    ''' Builds the entities from the list it is given; dbID is not copied, so stored ids come from
    ''' the data layer. A Nothing list fails during the query, before anything is saved.
    ''' </summary>
    Public Function SaveExecutionRecommendation(LstExecutionRecommendation As List(Of BLExecutionRecommendation)) As Integer

        Dim lstDlExecutionRecommendation As New List(Of DL.PI_ExecutionRecommendation)
        Dim result As Integer
        lstDlExecutionRecommendation = (From c In LstExecutionRecommendation
                                       Select New DL.PI_ExecutionRecommendation With
                           {
                               .ID_PI_ChecklistExecution = c.dbID_PI_ChecklistExecution,
                               .ID_PI_tblCorrectiveActions = c.dbID_PI_tblCorrectiveActions,
                               .CorrectiveAction = c.dbCorrectiveAction,
                               .CreatorUserId = c.dbCreatorUserId
                           }).ToList
        ' An empty list skips the insert, so the Integer default 0 is returned.
        If lstDlExecutionRecommendation.Count > 0 Then

            For Each objExecutionRecom As DL.PI_ExecutionRecommendation In lstDlExecutionRecommendation
                If objExecutionRecom.CorrectiveAction Is Nothing Then
                    ' Only Nothing triggers the master lookup; an empty string is saved as it is.
                    objExecutionRecom.CorrectiveAction = BLExecutionRecommendation.GetCorrectiveAction(objExecutionRecom.ID_PI_tblCorrectiveActions)
                End If
                ' Every entity is stamped at save time, so any creation date held by the caller is
                ' ignored.
                objExecutionRecom.CreationDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)

            Next

            ' The returned Integer is whatever the data-layer insert reports for the whole batch.
            result = DLExecutionRecommendation.InsertChecklistExecutionRecommendation(lstDlExecutionRecommendation)

        End If
        Return result
    End Function
#End Region

#Region "GetCorrectiveAction"
    Public Shared Function GetCorrectiveAction(ID_PI_tblCorrectiveActions As Long) As String
        Dim objCorrectiveBIZ As New BLCorrectiveActions()
        ' Takes the description of the first corrective-action row returned for this id.
        Dim objCorrectiveDesc As String = objCorrectiveBIZ.GetCorrectiveActions(ID_PI_tblCorrectiveActions).FirstOrDefault.dbDescription
        Return objCorrectiveDesc
    End Function
#End Region

#Region "Get Recomendation History Data"
    Public Function GetRecomendationData(ID_Execution As Integer) As IQueryable(Of BLExecutionRecommendation)
        Dim lstExecutionReccomendation = DLExecutionRecommendation.GetAddReccomendationData(ID_Execution)

        ' Copies back the id, execution link, action id, text and creator. The stored creation
        ' date is not carried into the result.
        Return lstExecutionReccomendation.Select(Function(a As DL.PI_ExecutionRecommendation) New BLExecutionRecommendation With
                                {
                                    .dbID = a.ID,
                                    .dbCorrectiveAction = a.CorrectiveAction,
                                    .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution,
                                    .dbID_PI_tblCorrectiveActions = a.ID_PI_tblCorrectiveActions,
                                    .dbCreatorUserId = a.CreatorUserId
                                }).AsQueryable()
    End Function
#End Region

#Region "Delete Execution Recommendation"
    Public Function DeleteExecutionRecommendation(ByVal Id_ExecutionRecommendation As Long) As Boolean
        ' The Boolean result comes straight from the data-layer delete.
        Return DLExecutionRecommendation.DeleteChecklistExecutionRecommendations(Id_ExecutionRecommendation)
    End Function
#End Region
End Class
