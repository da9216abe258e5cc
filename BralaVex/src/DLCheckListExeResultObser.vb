Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Public Class DLCheckListExeResultObser
    Inherits BaseData
    ''' <summary>
    ''' Saves an observation. An ID of 0 inserts a new row and returns 0. Any other ID updates the
    ''' stored row and returns its execution result ID.
    ''' </summary>
    Public Shared Function SaveCheckListResultObservation(ByVal entityNonExecutedType As PI_CheckListExecutionResultViewObser) As Long
        Dim dc As BrareVio = BaseData.DataContext

        Dim ID_ChecklistExecutionResult As Long

        ' this function changes the logic of the Save of Observation in order that
        ' no empty (no description or text) observations exist in the data base
        DeleteEmptyObservations(entityNonExecutedType.ID)

        ' A nonzero ID means the row already exists, so the stored copy is loaded to act as the
        ' original for Attach.
        If Not entityNonExecutedType.ID = 0 Then
            ' checks to see if there is an Observation
            Dim Observation As PI_CheckListExecutionResultViewObser = (From a In GetExecutionResultObservation(0, entityNonExecutedType.ID)).FirstOrDefault()
            ' Attach compares the passed entity with the stored original, so only the changed
            ' columns are written.
            dc.PI_CheckListExecutionResultViewObsers.Attach(entityNonExecutedType, Observation)
            dc.SubmitChanges()
            ID_ChecklistExecutionResult = Observation.ID_PI_ChecklistExecutionResult
        Else
            dc.PI_CheckListExecutionResultViewObsers.InsertOnSubmit(entityNonExecutedType)
            dc.SubmitChanges()
            ID_ChecklistExecutionResult = 0
        End If

        Return ID_ChecklistExecutionResult
    End Function

    Private Shared Function DeleteEmptyObservations(ByVal p_curObsId As Long) As Boolean


        ' this function deletes all Observations that have empty descriptions or texts.
        ' this situation can occur if at one stage the client presses OK in the Observation
        ' with those elements empty. 
        ' as a security feature, the Observation Id of the current observation is 
        ' passed to this module so that this observation is not deleted as the problem 
        ' case should be corrected in the calling function
        Dim retValue As Boolean

        ' A new context submits only these deletions and none of the changes pending elsewhere.
        Dim dc As New BrareVio

        ' The current observation is excluded. Deleted rows are those where both fields are empty,
        ' or both are null. A row with one field empty and the other null matches neither test.
        dc.PI_CheckListExecutionResultViewObsers.DeleteAllOnSubmit(From a In dc.PI_CheckListExecutionResultViewObsers Where a.ID <> p_curObsId And
                    (((a.Description.Length = 0) And (a.Observation.ToString.Length = 0)) Or
                    ((a.Description Is Nothing) And (a.Observation Is Nothing))) Select a)

        dc.SubmitChanges()

        Return retValue
    End Function

    ''' <summary>
    ''' A positive p_Obsid selects by observation ID and ignores p_CheckListExeResultId. The query
    ''' runs only when enumerated.
    ''' </summary>
    Public Shared Function GetExecutionResultObservation(ByVal p_CheckListExeResultId As Long, Optional p_Obsid As Long = 0) As IQueryable(Of PI_CheckListExecutionResultViewObser)
        If p_Obsid > 0 Then
            Return From a In BaseData.DataContext.PI_CheckListExecutionResultViewObsers _
               Where a.ID = p_Obsid
        Else
            Return From a In BaseData.DataContext.PI_CheckListExecutionResultViewObsers _
         Where a.ID_PI_ChecklistExecutionResult = p_CheckListExeResultId
        End If


    End Function
    Public Shared Function DeleteCheckListResultObservation(ByVal p_ObserId As Long) As Boolean
        Dim dc As BrareVio = BaseData.DataContext
        Dim Observation As New PI_CheckListExecutionResultViewObser
        ' Matches the requested ID, any row with a blank description and a non-null observation,
        ' or any row with both null. Only the first match is deleted, the requested ID taking precedence.
        Observation = (From a In dc.PI_CheckListExecutionResultViewObsers _
            Where a.ID = p_ObserId Or
                    ((a.Description.Trim.Length = 0) And Not a.Observation Is Nothing) Or
                    ((a.Description Is Nothing) And (a.Observation Is Nothing)) _
            Order By If(a.ID = p_ObserId, 0, 1)).FirstOrDefault
        If Not Observation Is Nothing Then
            dc.PI_CheckListExecutionResultViewObsers.DeleteOnSubmit(Observation)
            dc.SubmitChanges()
        End If
        ' Returns True whether or not a row was deleted.
        Return True
    End Function
End Class
