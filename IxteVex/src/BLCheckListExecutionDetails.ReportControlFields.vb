Imports BralaVex

Partial Public Class BLCheckListExecutionDetails

#Region "Report control fields"

    ' Fields of a checklist row as the Word report's execution data source lists them
    ' (CHReports/ReportGeneration.ExecutionProcessData.vb copies them into PI.WordReport.DataSource.BLCheckListExecution).
    ' No data-layer column feeds them, so they stay empty unless a caller sets them.
    Public Property dbAutofillValue As String
    Public Property dbBlock As String
    Public Property dbrecordstatus As String
    Public Property dbControlType As String
    Public Property dbControlId As String
    Public Property dbCriticalValue As String
    Public Property dbCurrentDate As String
    Public Property dbCoordinates As String
    Public Property dbDateControl As String
    Public Property dbDefineDate As String
    Public Property dbdefinetime As String
    Public Property dbDisplayText As String
    Public Property dbDoesExist As String
    Public Property dbdrugcomposition As String
    Public Property dbErrorMessage As String
    Public Property dbFieldName As String
    Public Property dbID_PI_CheckListGroup As Long?
    Public Property dbID_PI_CheckListMet As Long?
    Public Property dbID_PI_CheckListQues As Long?
    Public Property dbInstruction As String
    Public Property dbImplementationDate As String
    Public Property dbIsEmail As Boolean?
    Public Property dbIsObservation As Boolean?
    Public Property dbIsKeyIndicator As Boolean?
    Public Property dbID_PI_MasterValueList As Long?
    Public Property dbLongDescription As String
    Public Property dbrefmethodname As String
    Public Property dbrefsql As String
    Public Property dbrefTable As String
    Public Property dbrefValueField As String
    Public Property dbrefDisplayField As String
    Public Property dbRefernceValueId As String
    Public Property dboptionalTable As String
    Public Property dbo_PI_CheckListConfiguration As Long?
    Public Property dboptionSQLQuery As String
    Public Property dboptionValueField As String
    Public Property dboptionDisplayField As String
    Public Property dbo_PI_MasterSQLDefinition As Long?
    Public Property dbOValueList As String
    Public Property dbSelectionDate As String
    Public Property dbButtonControlName As String
    Public Property dbScreenName As String
    Public Property dbDescriptionGroup As String
    Public Property dbVoiceNoteFileName As String
    Public Property dbFileLength As Long?
    Public Property dbState As String
    Public Property dbVideoFileName As String
    Public Property dbVideoFileLength As Long?
    Public Property dbVideoThumbnailName As String
    Public Property dbAttachmentFiles As String
    Public Property dbRepeatableControlGUID As String

#End Region

    ''' <summary>
    ''' Description of the checklist item an execution detail row answers, or Nothing when the
    ''' row or its item does not exist.
    ''' </summary>
    Public Function GetConfigurationDetailsByExecutionID(ByVal p_ChecklistExecutionDetailsId As Long) As String
        Using dc As New BrareVio
            Return (From a In dc.PI_ChecklistExecutionDetails Join b In dc.PI_ChecklistConfigurations On a.ID_PI_ChecklistConfiguration Equals b.ID
                    Where a.ID = p_ChecklistExecutionDetailsId
                    Select b.Description).FirstOrDefault()
        End Using
    End Function

    ''' <summary>
    ''' Every answer ("A" item) of the project service's checklist, under its question
    ''' (dbChecklistId = the answer's parent). Answers given in this execution are marked
    ''' executed and carry the observation recorded with them.
    ''' </summary>
    Public Function GetExecutionAnswerDetails(ByVal CheckListExecutionId As Long, ByVal ProjectServiceId As Long) As List(Of LORLARIA.WordReport.DataSource.BlAnswers)
        Using dc As New BrareVio
            Dim executed = (From d In dc.PI_ChecklistExecutionDetails
                            Where d.ID_PI_ChecklistExecution = CheckListExecutionId AndAlso d.ID_PI_ChecklistConfiguration IsNot Nothing
                            Select ConfigId = d.ID_PI_ChecklistConfiguration.Value, d.Observations).ToList()
            Dim answers = (From s In dc.PI_ChecklistConfigurations Join st In dc.DormeVelProjectServices On s.ServiceTypeID_DormeVelMastServiceType Equals st.ServiceId
                           Where s.Type = "A"c AndAlso st.ProjectServiceId = ProjectServiceId
                           Select s.ID, s.ParentId, s.Description).ToList()
            Return (From a In answers
                    Let given = executed.FirstOrDefault(Function(e) e.ConfigId = a.ID)
                    Select New LORLARIA.WordReport.DataSource.BlAnswers With {
                        .dbChecklistId = CInt(a.ParentId.GetValueOrDefault(0)),
                        .dbDescription = a.Description,
                        .dbAnswerDescription = If(given Is Nothing, String.Empty, given.Observations),
                        .dbIsexecuted = given IsNot Nothing}).ToList()
        End Using
    End Function

    ''' <summary>
    ''' The observations that can be recorded on the project service's checklist: those of its
    ''' product (the checklist's PI service type). Empty when the project service is unknown.
    ''' </summary>
    Public Function GetExecutionObservationDetails(ByVal ProjectServiceId As Long) As List(Of BLObservation)
        Dim productId As Integer?
        Using dc As New BrareVio
            productId = (From st In dc.DormeVelProjectServices Join mt In dc.DormeVelMastserviceTypes On st.ServiceId Equals mt.ServiceTypeId
                         Where st.ProjectServiceId = ProjectServiceId
                         Select mt.PIServiceTypeId).FirstOrDefault()
        End Using
        If Not productId.HasValue Then
            Return New List(Of BLObservation)
        End If
        Return BLObservation.GetObservations(productId.Value)
    End Function

End Class
