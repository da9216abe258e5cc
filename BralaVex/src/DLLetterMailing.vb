' Reads, upserts and deletes inspection letter rows. SaveOrUpdate looks for an existing letter
' with the same AgendamentorId_CH_tblagendamentor, EntityType and ID_PI_MailType. If one is found,
' the incoming object takes over its key and creation fields and is attached as a modification.
' Otherwise it is inserted as a new row. Either way, the letter's ID is returned after
' SubmitChanges.
Imports System.Data.Linq
Imports TELTATRA.Common.DTO

Public Class DLLetterMailing
    Inherits BaseData

    Public Function GetData() As IQueryable(Of PI_InspectionLetter)
        Return (From a In DataContext.PI_InspectionLetters Order By a.CreatedDate Select a).AsQueryable
    End Function

    Public Function SaveOrUpdate(userId As Integer, pData As PI_InspectionLetter, isScheduleChanges As Boolean) As Long
        Using context As New BrareVio()
        context.Connection.Open()
        ' The three fields form the match key. When several rows match, the first one in
        ' CreatedDate order is the one updated.
        Dim existingData As PI_InspectionLetter = (
                                                    From currentData In GetData()
                                                    Where currentData.AgendamentorId_CH_tblagendamentor = pData.AgendamentorId_CH_tblagendamentor AndAlso
                                                          currentData.EntityType = pData.EntityType AndAlso
                                                          currentData.ID_PI_MailType = pData.ID_PI_MailType
                                                ).FirstOrDefault

        If existingData IsNot Nothing Then
            pData.ID = existingData.ID
            pData.CreatedUserId = existingData.CreatedUserId
            pData.CreatedDate = existingData.CreatedDate

            ' A userId of zero or less records no modifier rather than storing that value.
            If userId > 0 Then
                pData.ModifiedUserId = userId
            Else
                pData.ModifiedUserId = Nothing
            End If

            pData.ModifiedDate = GetCurrentDateTime()

            ' With schedule changes, a letter that was already sent loses the mailed and printed
            ' dates from the old schedule.
            If isScheduleChanges = True Then
                pData.LastMailedDate = Nothing
                pData.LastPrintDate = Nothing
            End If

            ' Attaching with the original row lets LINQ to SQL compare the two and update only the
            ' columns that differ.
            context.GetTable(Of PI_InspectionLetter)().Attach(pData, existingData)

        Else
            ' Resetting ID lets the database assign the key, which SubmitChanges writes back for
            ' the return value.
            pData.ID = 0
            If userId > 0 Then
                pData.CreatedUserId = userId
            Else
                pData.CreatedUserId = Nothing
            End If

            pData.CreatedDate = GetCurrentDateTime()

            context.GetTable(Of PI_InspectionLetter)().InsertOnSubmit(pData)
        End If

        context.SubmitChanges()

        Return pData.ID
        End Using
    End Function


    Public Function DeleteLetter(id As Long) As Long
        Try
            Dim context As BrareVio = DataContext
            Dim pData As PI_InspectionLetter = (From a In context.PI_InspectionLetters Where a.ID = id Select a).FirstOrDefault()

            context.PI_InspectionLetters.DeleteOnSubmit(pData)
            context.SubmitChanges()

            Return pData.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
