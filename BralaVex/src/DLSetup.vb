''' <summary>
''' Reads and saves setup rows through the shared BaseData context. setupInsert first loads the
''' stored row with GetSetup, which yields Nothing when no row matches. It then attaches the passed
''' entity against that row as an update when setupId is nonzero, or queues an insert when it is 0.
''' It returns entitySetup.SetupID after SubmitChanges.
''' </summary>
Public Class DLSetup
    Inherits BaseData

    Public Shared Function GetData() As IQueryable(Of DormeVelMastSetup)
        Return From a In DataContext.DormeVelMastSetups
               Select a
    End Function

    Public Shared Function setupInsert(ByVal entitySetup As DormeVelMastSetup, ByVal setupId As Integer) As Long
        Dim dc As BrareVio = DataContext
        Dim original As DormeVelMastSetup = GetSetup(setupId)
        entitySetup.SetupID = setupId
        If (setupId <> 0) Then
            dc.DormeVelMastSetups.Attach(entitySetup, original)
        Else
            dc.DormeVelMastSetups.InsertOnSubmit(entitySetup)
        End If
        dc.SubmitChanges()
        Return (entitySetup.SetupID)
    End Function

    Public Shared Function GetSetup(ByVal SetUpId As Integer) As DormeVelMastSetup
        Dim setups = From a In DataContext.DormeVelMastSetups _
                     Where a.SetupID = SetUpId _
                     Select a
        Return setups.FirstOrDefault()
    End Function

End Class
