Imports System
Imports System.Linq

Public Class DLScheduleConfirmationLetter
    Inherits BralaVex.BaseData

    Public Function GetData() As IQueryable(Of PI_ScheduleConfirmationLetter)
        Dim data As IQueryable(Of PI_ScheduleConfirmationLetter) = _
             (From a In DataContext.PI_ScheduleConfirmationLetters _
              Select a Order By a.CreationDate)

        Return data

    End Function
    ''' <summary>
    ''' There is at most one letter per AgendamentorId_DormeVelAgendamentor. An existing one keeps its
    ''' ID, creator and creation date and gets the modifier set. A new one gets the creator set.
    ''' </summary>
    Public Function SaveOrUpdate(ByVal userId As Integer, ByVal pData As PI_ScheduleConfirmationLetter) As Long
        Using dc As New BrareVio
        dc.Connection.Open()
        Dim data As PI_ScheduleConfirmationLetter = _
                GetData().
                Where(Function(currentData) _
                      currentData.AgendamentorId_DormeVelAgendamentor = pData.AgendamentorId_DormeVelAgendamentor).FirstOrDefault

        If data IsNot Nothing Then
            pData.ID = data.ID
            pData.CreatorUserId = data.CreatorUserId
            pData.CreationDate = data.CreationDate
            pData.ModifierUserId = userId
            pData.ModifiedDate = GetCurrentDateTime()
            ' The existing row is attached to this new context as the original, so only changed
            ' columns are updated.
            dc.PI_ScheduleConfirmationLetters.Attach(pData, data)

        Else
            pData.CreatorUserId = userId
            pData.CreationDate = GetCurrentDateTime()
            dc.PI_ScheduleConfirmationLetters.InsertOnSubmit(pData)
        End If
        dc.SubmitChanges()
        End Using

        Return pData.ID
    End Function
    Public Function DeleteScheduleConfirmationLetter(ByVal ScheduleConfirmationLetterId As Long) As Long
        Try
            Dim dc = DataContext
            ' An id with no row gives Nothing here, so nothing is deleted and 0 is returned.
            Dim data = (From a In dc.PI_ScheduleConfirmationLetters Where a.ID = ScheduleConfirmationLetterId Select a).FirstOrDefault
            If data Is Nothing Then
                Return 0
            End If
            dc.PI_ScheduleConfirmationLetters.DeleteOnSubmit(data)
            dc.SubmitChanges()
            Return data.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
