' Reads inspection mail rows for an agendamentor id and inserts or updates a single row through
' LINQ to SQL.
Imports System.Linq

Public Class DLInspectionMails
    Inherits BaseData
    Public Function GetInspectionMailsByAgendamentorId(ByVal agendamentorId As Long) As IQueryable(Of PI_InspectionMail)
        ' The context is not disposed because the query is deferred: it runs only when the caller
        ' enumerates it, ordered by MAIL_ID_tblMail.
        Dim _DataContext As New BrareVio()
        Dim data = From a In _DataContext.PI_InspectionMails
                   Where a.AgendamentorId_DormeVelAgendamentor = agendamentorId
                   Select a Order By a.MAIL_ID_tblMail
        Return data
    End Function
    Public Function SaveOrUpdate(ByVal pData As PI_InspectionMail) As Long
        Using _dataContext As New BrareVio()
            _dataContext.Connection.Open()
            ' An ID of 0 marks a new row to insert; any other ID loads the stored row and copies
            ' the five editable fields onto it, so its other columns keep their stored values.
            If pData.ID = 0 Then
                _dataContext.PI_InspectionMails.InsertOnSubmit(pData)
            Else
                Dim currentData = (From a In _dataContext.PI_InspectionMails
                                 Where a.ID = pData.ID).FirstOrDefault
                currentData.AgendamentorId_DormeVelAgendamentor = pData.AgendamentorId_DormeVelAgendamentor
                currentData.MAIL_ID_tblMail = pData.MAIL_ID_tblMail
                currentData.NotificationType = pData.NotificationType
                currentData.ID_PI_ProductEntity = pData.ID_PI_ProductEntity
                currentData.LastSentDate = pData.LastSentDate
                ' The loaded row is tracked, so the values copied onto it are written on submit.
            End If
            _dataContext.SubmitChanges()
        End Using
        Return pData.ID
    End Function
End Class
