Imports BralaVex

Partial Public Class EmailReport

    ''' <summary>
    ''' The number of critical faults (FC) of an execution: the answers given that are marked
    ''' critical.
    ''' </summary>
    Private Function GetCriticalCount(ByVal executionId As Integer) As Integer
        Using dc As New BrareVio
            Return (From CED In dc.PI_ChecklistExecutionDetails
                    Join AN In dc.PI_ChecklistConfigurations On CED.ID_PI_ChecklistConfiguration Equals AN.ID
                    Where CED.ID_PI_ChecklistExecution = executionId AndAlso AN.Type = "A"c AndAlso AN.Is_Critical = True).Count()
        End Using
    End Function

End Class
